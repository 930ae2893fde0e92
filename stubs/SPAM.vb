' STAND-IN for the SPAM numerical methods library that comes with the spectrometer driver, which
' cannot be had here. The cubic spline is Math.NET Numerics' natural cubic spline.
Imports Spline = MathNet.Numerics.Interpolation.CubicSpline

Namespace SPAM

    Public Class NETNumericalMethods

        Public Function findLargestElement(ByVal values As Double()) As Integer
            Return Array.IndexOf(values, values.Max())
        End Function

        Public Function findSmallestElement(ByVal values As Double()) As Integer
            Return Array.IndexOf(values, values.Min())
        End Function

        ''' <summary>The natural cubic spline through (x, y), evaluated at each of newX.</summary>
        Public Function cubicSpline(ByVal x As Double(), ByVal y As Double(), ByVal newX As Double()) As Double()
            Dim natural As Spline = Spline.InterpolateNatural(x, y)
            Return newX.Select(Function(v) natural.Interpolate(v)).ToArray()
        End Function

        ''' <summary>The numeric derivative dy/dx, taken order times: central differences inside,
        ''' one-sided at the two ends.</summary>
        Public Function derivative(ByVal x As Double(), ByVal y As Double(), ByVal order As Integer) As Double()
            Dim result As Double() = y
            For pass As Integer = 1 To order
                Dim previous As Double() = result
                Dim last As Integer = previous.Length - 1
                result = New Double(last) {}
                For i As Integer = 0 To last
                    Dim lower As Integer = Math.Max(0, i - 1)
                    Dim upper As Integer = Math.Min(last, i + 1)
                    result(i) = (previous(upper) - previous(lower)) / (x(upper) - x(lower))
                Next
            Next
            Return result
        End Function

    End Class

End Namespace
