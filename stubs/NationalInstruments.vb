' STAND-IN for the National Instruments Measurement Studio UI controls, which cannot be had here.
' Only the members that OBLEMEX's forms use: plots keep their data for real and are drawn as plain
' lines over their axes' ranges (autoscaled where the axis Mode says so), cursors as crosshairs with
' their labels, the tank as a filled bar; the graph redraws when its data, ranges or cursors
' change. A mouse drag zooms, pans or moves a cursor as the graph's interaction mode says.
' Enums carry the numbers that the designers cast.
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

    ''' <summary>A plot, axis or cursor: it redraws the graph that holds it when it changes.</summary>
    Public MustInherit Class GraphPart
        Private shown As Boolean = True
        Friend Property Graph As WindowsForms.ScatterGraph

        Public Property Visible As Boolean
            Get
                Return shown
            End Get
            Set(ByVal value As Boolean)
                shown = value
                Redraw()
            End Set
        End Property

        Protected Sub Redraw()
            If Graph IsNot Nothing Then Graph.Invalidate()
        End Sub
    End Class

    ''' <summary>A graph's plots, axes or cursors; AddRange as the designers call it.</summary>
    Public Class GraphPartCollection(Of T As GraphPart)
        Inherits ObjectModel.Collection(Of T)

        Private ReadOnly graph As WindowsForms.ScatterGraph

        Friend Sub New(ByVal graph As WindowsForms.ScatterGraph)
            Me.graph = graph
        End Sub

        Public Sub AddRange(ByVal parts As T())
            For Each part As T In parts
                Add(part)
            Next
        End Sub

        Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal part As T)
            part.Graph = graph
            MyBase.InsertItem(index, part)
            graph.Invalidate()
        End Sub
    End Class

    ''' <summary>An axis; in AutoScale mode its Range runs from the smallest to the largest value
    ''' of the visible plots on it.</summary>
    Public MustInherit Class Axis
        Inherits GraphPart

        Private fixedRange As New Range(0, 10)
        Public Property AutoMinorDivisionFrequency As Integer
        Public Property Caption As String
        Public Property CaptionFont As Font
        Public Property CaptionForeColor As Color
        Public Property CaptionVisible As Boolean
        ''' <summary>
        ''' In this stub, DrawEnds reads only the label settings of MajorDivisions, and writes
        ''' labels only at the two ends of the range. Ticks, grid lines and MinorDivisions are never
        ''' drawn, whereas Measurement Studio draws them when they are set visible.
        ''' </summary>
        Public Property MajorDivisions As New ScaleLabeledDivisions
        Public Property MinorDivisions As New ScaleDivisions
        Public Property Mode As AxisMode

        Public Property Range As Range
            Get
                If Mode = AxisMode.AutoScale AndAlso Graph IsNot Nothing Then
                    Dim values As Double() = Graph.Plots.Where(Function(plot) plot.Visible).SelectMany(AddressOf ValuesOn).ToArray()
                    If values.Length > 0 Then Return New Range(values.Min(), values.Max())
                End If
                Return fixedRange
            End Get
            Set(ByVal value As Range)
                fixedRange = value
                Redraw()
            End Set
        End Property

        ''' <summary>The plot's values along this axis, or none when the plot is on another axis.</summary>
        Friend MustOverride Function ValuesOn(ByVal plot As XYPlot) As Double()
    End Class

    Public Class XAxis
        Inherits Axis

        Friend Overrides Function ValuesOn(ByVal plot As XYPlot) As Double()
            Return If(If(plot.XAxis, Graph.XAxes(0)) Is Me, plot.GetXData(), {})
        End Function
    End Class

    Public Class YAxis
        Inherits Axis
        Public Property EditRangeNumericFormatMode As NumericFormatMode

        Friend Overrides Function ValuesOn(ByVal plot As XYPlot) As Double()
            Return If(If(plot.YAxis, Graph.YAxes(0)) Is Me, plot.GetYData(), {})
        End Function
    End Class

    ''' <summary>A plot that keeps its points: PlotXY replaces them, PlotXYAppend adds to them.</summary>
    Public Class XYPlot
        Inherits GraphPart

        Private ReadOnly xs As New List(Of Double)
        Private ReadOnly ys As New List(Of Double)

        ''' <summary>
        ''' AntiAliased is only stored here. Draw never sets a smoothing mode, so lines are not
        ''' anti-aliased even when it is true, unlike Measurement Studio.
        ''' </summary>
        Public Property AntiAliased As Boolean
        ''' <summary>
        ''' HistoryCapacity is only stored in this stub, and PlotXYAppend never drops old points. A
        ''' Measurement Studio plot keeps at most HistoryCapacity points and discards the oldest
        ''' beyond that.
        ''' </summary>
        Public Property HistoryCapacity As Integer
        Public Property LineColor As Color = Color.White
        Public Property LineColorPrecedence As ColorPrecedence
        Public Property LineWidth As Single = 1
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
            Redraw()
        End Sub

        Public Sub PlotXYAppend(ByVal x As Double, ByVal y As Double)
            xs.Add(x)
            ys.Add(y)
            Redraw()
        End Sub

        Public Sub ClearData()
            xs.Clear()
            ys.Clear()
            Redraw()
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

    ''' <summary>A crosshair at XPosition, YPosition, with a label of both when LabelVisible.</summary>
    Public Class XYCursor
        Inherits GraphPart
        Implements ISupportInitialize

        Private x, y As Double
        Public Property Color As Color = Color.Red
        ''' <summary>
        ''' Draw always uses a solid pen for the crosshair, whatever LineStyle says, whereas
        ''' Measurement Studio draws a dotted crosshair for Dot.
        ''' </summary>
        Public Property LineStyle As LineStyle
        Public Property Plot As XYPlot
        Public Property PointSize As Size
        Public Property PointStyle As PointStyle
        Public Property SnapMode As CursorSnapMode
        Public Property VerticalCrosshairMode As CursorCrosshairMode
        Public Property HorizontalCrosshairMode As CursorCrosshairMode
        Public Property LabelFont As Font
        Public Property LabelVisible As Boolean
        Public Property LabelXFormat As FormatString
        Public Property LabelYFormat As FormatString

        Public Property XPosition As Double
            Get
                Return x
            End Get
            Set(ByVal value As Double)
                x = value
                Redraw()
            End Set
        End Property

        Public Property YPosition As Double
            Get
                Return y
            End Get
            Set(ByVal value As Double)
                y = value
                Redraw()
            End Set
        End Property

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Maps a value inside a range onto a span of pixels, and back.</summary>
    Friend Module Scale
        Friend Function ToPixel(ByVal value As Double, ByVal range As Range, ByVal start As Single, ByVal length As Single) As Single
            If range.Maximum = range.Minimum Then Return start
            Return CSng(start + (value - range.Minimum) / (range.Maximum - range.Minimum) * length)
        End Function

        Friend Function ToValue(ByVal pixel As Single, ByVal range As Range, ByVal start As Single, ByVal length As Single) As Double
            Return range.Minimum + (pixel - start) / length * (range.Maximum - range.Minimum)
        End Function

        ''' <summary>A value as a label shows it: in the label's format, else in up to six digits.</summary>
        Friend Function Label(ByVal value As Double, ByVal format As FormatString) As String
            Return value.ToString(If(format Is Nothing, "G6", format.Format))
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

    ''' <summary>A graph of plots over one X and one Y axis. A left-button drag zooms to the dragged
    ''' rectangle or pans (ZoomAndPan, by InteractionModeDefault), or moves the nearest visible
    ''' cursor (DragCursor); ResetZoomPan gives back the axes as they were before the first zoom or pan.</summary>
    Public Class ScatterGraph
        Inherits InitializedControl

        Private dragFrom As Point
        Private dragging As Boolean
        Private draggedCursor As XYCursor
        Private beforeZoom As List(Of (Axis As Axis, Mode As AxisMode, Range As Range))

        Public Sub New()
            Plots = New GraphPartCollection(Of ScatterPlot)(Me)
            XAxes = New GraphPartCollection(Of XAxis)(Me)
            YAxes = New GraphPartCollection(Of YAxis)(Me)
            Cursors = New GraphPartCollection(Of XYCursor)(Me)
        End Sub

        Public ReadOnly Property Plots As GraphPartCollection(Of ScatterPlot)
        Public ReadOnly Property XAxes As GraphPartCollection(Of XAxis)
        Public ReadOnly Property YAxes As GraphPartCollection(Of YAxis)
        Public ReadOnly Property Cursors As GraphPartCollection(Of XYCursor)
        Public Property Border As Border
        Public Property PlotAreaBorder As Border
        ''' <summary>
        ''' PlotAreaColor is only stored here; the plot area shows the control's BackColor.
        ''' Measurement Studio fills the plot area with this color.
        ''' </summary>
        Public Property PlotAreaColor As Color
        Public Property InteractionMode As GraphInteractionModes
        Public Property InteractionModeDefault As GraphDefaultInteractionMode
        ''' <summary>
        ''' ZoomAnimation is only stored; SetRanges applies a zoom or pan at once, with no
        ''' animation.
        ''' </summary>
        Public Property ZoomAnimation As Boolean

        Public Sub ResetZoomPan()
            If beforeZoom Is Nothing Then Exit Sub
            For Each saved In beforeZoom
                saved.Axis.Range = saved.Range
                saved.Axis.Mode = saved.Mode
            Next
            beforeZoom = Nothing
        End Sub

        Public Function ToImage() As Bitmap
            Dim image As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
            Using g As Graphics = Graphics.FromImage(image)
                g.Clear(BackColor)
                Draw(g)
            End Using
            Return image
        End Function

        Private ReadOnly Property PlotArea As RectangleF
            Get
                Return New RectangleF(40, 10, Width - 50, Height - 35)
            End Get
        End Property

        ''' <summary>The value on the axis under a point of the control.</summary>
        Private Function ValueAt(ByVal axis As Axis, ByVal point As PointF) As Double
            Dim area As RectangleF = PlotArea
            If TypeOf axis Is XAxis Then Return ToValue(point.X, axis.Range, area.Left, area.Width)
            Return ToValue(point.Y, axis.Range, area.Bottom, -area.Height)
        End Function

        ''' <summary>Gives each axis the fixed range between its values under the two points.</summary>
        Private Sub SetRanges(ByVal corner1 As PointF, ByVal corner2 As PointF)
            Dim axes As List(Of Axis) = XAxes.Cast(Of Axis).Concat(YAxes).ToList()
            If beforeZoom Is Nothing Then beforeZoom = axes.Select(Function(a) (a, a.Mode, a.Range)).ToList()
            For Each axis As Axis In axes
                Dim value1 As Double = ValueAt(axis, corner1)
                Dim value2 As Double = ValueAt(axis, corner2)
                axis.Mode = AxisMode.Fixed
                axis.Range = New Range(Math.Min(value1, value2), Math.Max(value1, value2))
            Next
        End Sub

        ''' <summary>Puts the cursor under the point, or on the nearest point of its plot when it snaps to it.</summary>
        Private Sub MoveCursor(ByVal cursor As XYCursor, ByVal point As PointF)
            Dim x As Double = ValueAt(XAxes(0), point)
            Dim y As Double = ValueAt(YAxes(0), point)
            Dim xData As Double() = If(cursor.Plot Is Nothing, {}, cursor.Plot.GetXData())
            If cursor.SnapMode = CursorSnapMode.ToPlot AndAlso xData.Length > 0 Then
                Dim nearest As Integer = Enumerable.Range(0, xData.Length).OrderBy(Function(i) Math.Abs(xData(i) - x)).First()
                x = xData(nearest)
                y = cursor.Plot.GetYData()(nearest)
            End If
            cursor.XPosition = x
            cursor.YPosition = y
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            If e.Button <> MouseButtons.Left OrElse XAxes.Count = 0 OrElse YAxes.Count = 0 Then Exit Sub
            dragFrom = e.Location
            dragging = True
            Dim area As RectangleF = PlotArea
            draggedCursor = Cursors.Where(Function(c) c.Visible).
                OrderBy(Function(c) Math.Abs(ToPixel(c.XPosition, XAxes(0).Range, area.Left, area.Width) - e.X)).FirstOrDefault()
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            If Not dragging Then Exit Sub
            If (InteractionMode And GraphInteractionModes.DragCursor) <> 0 Then
                If draggedCursor IsNot Nothing Then MoveCursor(draggedCursor, e.Location)
            ElseIf (InteractionMode And GraphInteractionModes.ZoomAndPan) <> 0 AndAlso InteractionModeDefault = GraphDefaultInteractionMode.Pan Then
                Dim area As RectangleF = PlotArea
                Dim shift As New SizeF(dragFrom.X - e.X, dragFrom.Y - e.Y)
                SetRanges(area.Location + shift, New PointF(area.Right, area.Bottom) + shift)
                dragFrom = e.Location
            End If
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If dragging AndAlso (InteractionMode And GraphInteractionModes.ZoomAndPan) <> 0 AndAlso
                InteractionModeDefault = GraphDefaultInteractionMode.Zoom AndAlso
                e.X <> dragFrom.X AndAlso e.Y <> dragFrom.Y Then
                SetRanges(dragFrom, e.Location)
            End If
            dragging = False
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Draw(e.Graphics)
        End Sub

        Private Sub Draw(ByVal g As Graphics)
            If XAxes.Count = 0 OrElse YAxes.Count = 0 Then Exit Sub
            Dim area As RectangleF = PlotArea
            If PlotAreaBorder = Border.Solid Then g.DrawRectangle(Pens.Black, area.X, area.Y, area.Width, area.Height)
            DrawEnds(g, XAxes(0), New PointF(area.Left, area.Bottom + 2), New PointF(area.Right - 50, area.Bottom + 2))
            DrawEnds(g, YAxes(0), New PointF(0, area.Bottom - 12), New PointF(0, area.Top))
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
                Using pen As New Pen(cursor.Color), text As New SolidBrush(cursor.Color)
                    g.DrawLine(pen, x, area.Top, x, area.Bottom)
                    g.DrawLine(pen, area.Left, y, area.Right, y)
                    If cursor.LabelVisible Then
                        g.DrawString(Label(cursor.XPosition, cursor.LabelXFormat) & ", " & Label(cursor.YPosition, cursor.LabelYFormat),
                                     If(cursor.LabelFont, Font), text, x + 4, y - 16)
                    End If
                End Using
            Next
        End Sub

        ''' <summary>Writes the two ends of the axis's range as numbers at the given places.</summary>
        Private Sub DrawEnds(ByVal g As Graphics, ByVal axis As Axis, ByVal minimumAt As PointF, ByVal maximumAt As PointF)
            Dim labels As ScaleLabeledDivisions = axis.MajorDivisions
            If Not labels.LabelVisible Then Exit Sub
            Using text As New SolidBrush(labels.LabelForeColor)
                g.DrawString(Label(axis.Range.Minimum, labels.LabelFormat), If(labels.LabelFont, Font), text, minimumAt)
                g.DrawString(Label(axis.Range.Maximum, labels.LabelFormat), If(labels.LabelFont, Font), text, maximumAt)
            End Using
        End Sub
    End Class

    ''' <summary>A horizontal gauge filled to the share of Value in Range.</summary>
    Public Class Tank
        Inherits InitializedControl

        Private currentValue As Double
        Public Property CaptionBackColor As Color
        Public Property FillBackColor As Color
        Public Property FillColor As Color
        ''' <summary>
        ''' OutOfRangeMode and ScaleVisible are only stored in this stub. Value keeps whatever it is
        ''' given, and only the drawn bar is clamped; no scale is drawn. In Measurement Studio,
        ''' CoerceToRange brings Value itself back inside Range.
        ''' </summary>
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
        ''' <summary>
        ''' FormatMode is only stored. The text is formatted by NumericUpDown's own settings, such
        ''' as DecimalPlaces, whereas Measurement Studio's NumericEdit displays its value in this
        ''' format.
        ''' </summary>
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
