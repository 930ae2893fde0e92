' STAND-IN for the National Instruments Measurement Studio UI controls, which cannot be had here.
' Only the members that OBLEMEX's forms use: plots keep their data for real and are drawn as plain
' lines over their axes' ranges, cursors as crosshairs, the tank as a filled bar. The library's
' mouse zoom and pan are not rebuilt. Enums carry the numbers that the designers cast.
Imports System.ComponentModel

Namespace NationalInstruments.UI

    Public Enum Border
        None = 0
        Solid = 1
    End Enum

    Public Enum GraphInteractionModes
        DragCursor = 32
        ZoomAndPan = 128
    End Enum

    Public Enum GraphDefaultInteractionMode
        DragCursor = 0
        Zoom = 3
        Pan = 8
    End Enum

    Public Enum LineStyle
        Solid = 0
        Dot = 1
    End Enum

    Public Enum PointStyle
        None = 0
    End Enum

    Public Enum CursorSnapMode
        Floating = 0
        ToPlot = 2
    End Enum

    Public Enum CursorCrosshairMode
        Full = 0
    End Enum

    Public Enum FillStyle
        Solid = 0
        VerticalGradient = 1
    End Enum

    Public Enum ColorPrecedence
        LineColor = 1
    End Enum

    Public Enum AxisMode
        Fixed = 0
        AutoScale = 5
    End Enum

    Public Enum FormatStringMode
        Numeric = 0
    End Enum

    Public Enum NumericOutOfRangeMode
        CoerceToRange = 1
    End Enum

    Public Enum NumericScalePosition
        Bottom = 1
    End Enum

    Public Enum NumericFillMode
        None = 0
    End Enum

    Public Enum NumericCoercionMode
        None = 0
        ToInterval = 1
    End Enum

    Public Enum TankStyle
        Flat = 0
    End Enum

    Public Enum SlideStyle
        RaisedWithRoundedGrip = 0
    End Enum

    Public Enum SwitchStyle
        PushButton3D = 0
    End Enum

    ''' <summary>A closed interval of axis or control values.</summary>
    Public Class Range
        Public ReadOnly Property Minimum As Double
        Public ReadOnly Property Maximum As Double

        Public Sub New(ByVal minimum As Double, ByVal maximum As Double)
            Me.Minimum = minimum
            Me.Maximum = maximum
        End Sub
    End Class

    Public Class FormatString
        Public ReadOnly Property Format As String

        Public Sub New(ByVal mode As FormatStringMode, ByVal format As String)
            Me.Format = format
        End Sub
    End Class

    Public Class NumericFormatMode
        Public ReadOnly Property Format As String

        Private Sub New(ByVal format As String)
            Me.Format = format
        End Sub

        Public Shared Function CreateSimpleDoubleMode(ByVal digits As Integer) As NumericFormatMode
            Return New NumericFormatMode("F" & digits)
        End Function

        Public Shared Function CreateGenericMode(ByVal format As String) As NumericFormatMode
            Return New NumericFormatMode(format)
        End Function
    End Class

    Public Class AfterChangeNumericValueEventArgs
        Inherits EventArgs
    End Class

    Public Class ScaleDivisions
        Public Property GridColor As Color
        Public Property GridVisible As Boolean
        Public Property TickColor As Color
        Public Property TickVisible As Boolean
        Public Property TickLength As Single
        Public Property LineWidth As Single = 1
        Public Property Interval As Double
    End Class

    Public Class ScaleLabeledDivisions
        Inherits ScaleDivisions
        Public Property LabelBackColor As Color
        Public Property LabelFont As Font
        Public Property LabelForeColor As Color
        Public Property LabelFormat As FormatString
        Public Property LabelVisible As Boolean = True
    End Class

    Public MustInherit Class Axis
        Public Property AutoMinorDivisionFrequency As Integer
        Public Property Caption As String
        Public Property CaptionFont As Font
        Public Property CaptionForeColor As Color
        Public Property CaptionVisible As Boolean
        Public Property MajorDivisions As New ScaleLabeledDivisions
        Public Property MinorDivisions As New ScaleDivisions
        Public Property Mode As AxisMode
        Public Property Range As New Range(0, 10)
    End Class

    Public Class XAxis
        Inherits Axis
    End Class

    Public Class YAxis
        Inherits Axis
        Public Property EditRangeNumericFormatMode As NumericFormatMode
    End Class

    ''' <summary>A plot that keeps its points: PlotXY replaces them, PlotXYAppend adds to them.</summary>
    Public Class XYPlot
        Private ReadOnly xs As New List(Of Double)
        Private ReadOnly ys As New List(Of Double)

        Public Property AntiAliased As Boolean
        Public Property HistoryCapacity As Integer
        Public Property LineColor As Color = Color.White
        Public Property LineColorPrecedence As ColorPrecedence
        Public Property LineWidth As Single = 1
        Public Property Visible As Boolean = True
        Public Property XAxis As XAxis
        Public Property YAxis As YAxis

        Public Sub PlotXY(ByVal xData As Double(), ByVal yData As Double())
            ClearData()
            PlotXYAppend(xData, yData)
        End Sub

        Public Sub PlotXYAppend(ByVal xData As Double(), ByVal yData As Double())
            Dim count As Integer = Math.Min(xData.Length, yData.Length)
            xs.AddRange(xData.Take(count))
            ys.AddRange(yData.Take(count))
        End Sub

        Public Sub PlotXYAppend(ByVal x As Double, ByVal y As Double)
            xs.Add(x)
            ys.Add(y)
        End Sub

        Public Sub ClearData()
            xs.Clear()
            ys.Clear()
        End Sub

        Public Function GetXData() As Double()
            Return xs.ToArray()
        End Function

        Public Function GetYData() As Double()
            Return ys.ToArray()
        End Function
    End Class

    Public Class ScatterPlot
        Inherits XYPlot
        Public Property FillToBaseColor As Color
        Public Property FillToBaseStyle As FillStyle
    End Class

    Public Class XYCursor
        Implements ISupportInitialize

        Public Property Color As Color = Color.Red
        Public Property LineStyle As LineStyle
        Public Property Plot As XYPlot
        Public Property PointSize As Size
        Public Property PointStyle As PointStyle
        Public Property SnapMode As CursorSnapMode
        Public Property VerticalCrosshairMode As CursorCrosshairMode
        Public Property HorizontalCrosshairMode As CursorCrosshairMode
        Public Property Visible As Boolean = True
        Public Property XPosition As Double
        Public Property YPosition As Double
        Public Property LabelFont As Font
        Public Property LabelVisible As Boolean
        Public Property LabelXFormat As FormatString
        Public Property LabelYFormat As FormatString

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Maps a value inside a range onto a span of pixels.</summary>
    Friend Module Scale
        Friend Function ToPixel(ByVal value As Double, ByVal range As Range, ByVal start As Single, ByVal length As Single) As Single
            If range.Maximum = range.Minimum Then Return start
            Return CSng(start + (value - range.Minimum) / (range.Maximum - range.Minimum) * length)
        End Function
    End Module

End Namespace

Namespace NationalInstruments.UI.WindowsForms

    ''' <summary>A control drawn by this stand-in; BeginInit and EndInit do nothing.</summary>
    Public MustInherit Class InitializedControl
        Inherits Control
        Implements ISupportInitialize

        Public Sub New()
            DoubleBuffered = True
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ScatterGraph
        Inherits InitializedControl

        Public ReadOnly Property Plots As New List(Of ScatterPlot)
        Public ReadOnly Property XAxes As New List(Of XAxis)
        Public ReadOnly Property YAxes As New List(Of YAxis)
        Public ReadOnly Property Cursors As New List(Of XYCursor)
        Public Property Border As Border
        Public Property PlotAreaBorder As Border
        Public Property PlotAreaColor As Color
        Public Property InteractionMode As GraphInteractionModes
        Public Property InteractionModeDefault As GraphDefaultInteractionMode
        Public Property ZoomAnimation As Boolean

        ''' <summary>Mouse zoom and pan are not rebuilt, so there is nothing to undo.</summary>
        Public Sub ResetZoomPan()
        End Sub

        Public Function ToImage() As Bitmap
            Dim image As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
            Using g As Graphics = Graphics.FromImage(image)
                g.Clear(BackColor)
                Draw(g)
            End Using
            Return image
        End Function

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Draw(e.Graphics)
        End Sub

        Private Sub Draw(ByVal g As Graphics)
            If XAxes.Count = 0 OrElse YAxes.Count = 0 Then Exit Sub
            Dim area As New RectangleF(40, 10, Width - 50, Height - 35)
            If PlotAreaBorder = Border.Solid Then g.DrawRectangle(Pens.Black, area.X, area.Y, area.Width, area.Height)
            For Each plot As ScatterPlot In Plots
                Dim xData As Double() = plot.GetXData()
                If Not plot.Visible OrElse xData.Length < 2 Then Continue For
                Dim yData As Double() = plot.GetYData()
                Dim xRange As Range = If(plot.XAxis, XAxes(0)).Range
                Dim yRange As Range = If(plot.YAxis, YAxes(0)).Range
                Dim points(xData.Length - 1) As PointF
                For i As Integer = 0 To xData.Length - 1
                    points(i) = New PointF(ToPixel(xData(i), xRange, area.Left, area.Width),
                                           ToPixel(yData(i), yRange, area.Bottom, -area.Height))
                Next
                Using pen As New Pen(plot.LineColor, plot.LineWidth)
                    g.SetClip(area)
                    g.DrawLines(pen, points)
                    g.ResetClip()
                End Using
            Next
            For Each cursor As XYCursor In Cursors
                If Not cursor.Visible Then Continue For
                Dim x As Single = ToPixel(cursor.XPosition, XAxes(0).Range, area.Left, area.Width)
                Dim y As Single = ToPixel(cursor.YPosition, YAxes(0).Range, area.Bottom, -area.Height)
                Using pen As New Pen(cursor.Color)
                    g.DrawLine(pen, x, area.Top, x, area.Bottom)
                    g.DrawLine(pen, area.Left, y, area.Right, y)
                End Using
            Next
        End Sub
    End Class

    ''' <summary>A horizontal gauge filled to the share of Value in Range.</summary>
    Public Class Tank
        Inherits InitializedControl

        Private currentValue As Double
        Public Property CaptionBackColor As Color
        Public Property FillBackColor As Color
        Public Property FillColor As Color
        Public Property OutOfRangeMode As NumericOutOfRangeMode
        Public Property Range As New Range(0, 10)
        Public Property ScalePosition As NumericScalePosition
        Public Property ScaleVisible As Boolean
        Public Property TankStyle As TankStyle
        Public Property ToolTipsEnabled As Boolean

        Public Property Value As Double
            Get
                Return currentValue
            End Get
            Set(ByVal value As Double)
                currentValue = value
                Invalidate()
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Using back As New SolidBrush(FillBackColor), fill As New SolidBrush(FillColor)
                e.Graphics.FillRectangle(back, ClientRectangle)
                Dim filled As Single = ToPixel(Math.Max(Range.Minimum, Math.Min(Range.Maximum, Value)), Range, 0, Width)
                e.Graphics.FillRectangle(fill, 0, 0, filled, Height)
            End Using
        End Sub
    End Class

    ''' <summary>A slider whose Value stays in Range; a click or drag sets it.</summary>
    Public Class Slide
        Inherits InitializedControl

        Private currentValue As Double
        Public Event AfterChangeValue(ByVal sender As Object, ByVal e As AfterChangeNumericValueEventArgs)
        Public Property CaptionFont As Font
        Public Property CaptionVisible As Boolean
        Public Property FillBackColor As Color
        Public Property FillColor As Color
        Public Property FillMode As NumericFillMode
        Public ReadOnly Property MajorDivisions As New ScaleDivisions
        Public Property PointerColor As Color
        Public Property Range As New Range(0, 10)
        Public Property ScaleBaseLineColor As Color
        Public Property ScalePosition As NumericScalePosition
        Public Property SlideStyle As SlideStyle

        Public Property Value As Double
            Get
                Return currentValue
            End Get
            Set(ByVal value As Double)
                value = Math.Max(Range.Minimum, Math.Min(Range.Maximum, value))
                If value = currentValue Then Exit Property
                currentValue = value
                Invalidate()
                RaiseEvent AfterChangeValue(Me, New AfterChangeNumericValueEventArgs)
            End Set
        End Property

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Value = Math.Round(Range.Minimum + e.X / Math.Max(1, Width) * (Range.Maximum - Range.Minimum))
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If e.Button = MouseButtons.Left Then OnMouseDown(e)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim x As Single = ToPixel(Value, Range, 0, Width)
            Using line As New Pen(ScaleBaseLineColor), pointer As New SolidBrush(PointerColor)
                e.Graphics.DrawLine(line, 0, Height \ 2, Width, Height \ 2)
                e.Graphics.FillRectangle(pointer, x - 4, 0, 8, Height)
            End Using
        End Sub
    End Class

    Public Class Switch
        Inherits InitializedControl
        Public Property OnColor As Color
        Public Property SwitchStyle As SwitchStyle
    End Class

    ''' <summary>A numeric up-down edit holding a Double, coerced to its Range and, in ToInterval
    ''' mode, to multiples of CoercionInterval.</summary>
    Public Class NumericEdit
        Inherits NumericUpDown

        Public Event AfterChangeValue(ByVal sender As Object, ByVal e As AfterChangeNumericValueEventArgs)
        Public Property CoercionInterval As Double = 1
        Public Property CoercionMode As NumericCoercionMode
        Public Property FormatMode As NumericFormatMode
        Public Property OutOfRangeMode As NumericOutOfRangeMode

        Public Property Range As Range
            Get
                Return New Range(Minimum, Maximum)
            End Get
            Set(ByVal value As Range)
                Maximum = CDec(value.Maximum)
                Minimum = CDec(value.Minimum)
            End Set
        End Property

        Public Shadows Property Value As Double
            Get
                Return MyBase.Value
            End Get
            Set(ByVal value As Double)
                MyBase.Value = Coerce(value)
            End Set
        End Property

        Private Function Coerce(ByVal value As Double) As Decimal
            If CoercionMode = NumericCoercionMode.ToInterval AndAlso CoercionInterval > 0 Then
                value = Math.Round(value / CoercionInterval) * CoercionInterval
            End If
            Return Math.Max(Minimum, Math.Min(Maximum, CDec(value)))
        End Function

        Protected Overrides Sub OnValueChanged(ByVal e As EventArgs)
            Dim coerced As Decimal = Coerce(MyBase.Value)
            If coerced <> MyBase.Value Then
                MyBase.Value = coerced
                Exit Sub
            End If
            MyBase.OnValueChanged(e)
            RaiseEvent AfterChangeValue(Me, New AfterChangeNumericValueEventArgs)
        End Sub
    End Class

End Namespace
