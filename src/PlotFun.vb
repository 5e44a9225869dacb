' Turns a complex value into a domain-coloring pixel color. GetColor takes the angle from Phase1
' and maps it to a hue with Hue. It derives intensity and saturation from the modulus and passes
' all three to IHS, which builds an opaque RGB Color.
Imports System.Math
Module PlotFun

    Public CZr As Double, CZi As Double, Xlow As Double, Yhigh As Double, Dx As Double, Dy As Double, _
        PicHeight As Double, ArgMin As Double
    Public PlotDef As Boolean, PlotDerivative As Boolean, PolarCoordinates As Boolean
    Public Pic As PictureBox

    'The following subroutines are adapted from DOMCOLOR.BAS, which was written in QBasic.  Please see that file
    'for details.

    Public Const Pi As Double = 3.14159265358979

    ''' <summary>
    ''' Like Phase, but without first moving the angle into [0, 2π); whole turns shift it straight
    ''' into [PhaseLow, PhaseHigh).
    ''' </summary>
    Private Function Phase1(ByVal X As Double, ByVal y As Double) As Double
        If X = 0 Then
            If y > 0 Then
                Phase1 = Pi / 2
            Else
                Phase1 = -Pi / 2
            End If
        Else
            Phase1 = Atan(y / X)
        End If
        If X < 0 Then
            Phase1 = Phase1 + Pi
        End If
        Do While Phase1 < PhaseLow
            Phase1 = Phase1 + 2 * Pi
        Loop
        Do While Phase1 >= PhaseHigh
            Phase1 = Phase1 - 2 * Pi
        Loop
    End Function

    ''' <summary>
    ''' Reduces Theta into [0, 2π) using at most 20 turns each way, splits the circle into octants,
    ''' and interpolates linearly between ThetaArr knots. Example: 3π/8 gives temp 1.5 and PieSlice
    ''' 0.5, so the hue is 0.185.
    ''' </summary>
    Private Function Hue(ByVal Theta As Double) As Double
        Dim ThetaArr() As Double = {0, 0.12, 0.25, 0.37, 0.5, 0.62, 0.75, 0.87, 0.99}, PieSlice As Double, _
        I As Integer, temp As Double
        temp = Theta
        I = 0
        Do While temp >= 2 * Pi And I < 20
            temp -= 2 * Pi
            I += 1
        Loop
        I = 0
        Do While temp < 0 And I < 20
            temp += 2 * Pi
            I += 1
        Loop
        temp = 4 * temp / Pi
        I = Int(temp)
        ' Octant 8 arises only at exactly 2π; using 7 with PieSlice 1 returns the last knot, 0.99.
        If I = 8 Then
            I = 7
        End If
        PieSlice = temp - I
        Return (1 - PieSlice) * ThetaArr(I) + PieSlice * ThetaArr(I + 1)
    End Function

    ''' <summary>
    ''' Upper is the peak channel and lower the floor. Each of six hue sectors holds one channel at
    ''' Upper and one at the floor, while the third rises by t²(3-2t) or falls by its complement.
    ''' Example: Inten 0.99, Sat 0.99 and Hue 0.25 give Upper 252, lower 3, and sector 1 with t 0.5,
    ''' so RGB is 128, 252, 3.
    ''' </summary>
    Private Function IHS(ByVal Inten As Double, ByVal Hue As Double, ByVal Sat As Double) As Color
        Dim Red As Integer, Blue As Integer, Green As Integer, lower As Integer, temp As Double, k As Integer
        Dim Upper As Integer = Round(255 * Inten)
        lower = Round(Upper * (1 - Sat))
        temp = 6 * Hue
        If temp = 6 Then
            temp = 0
        End If
        k = Int(temp)
        temp -= k
        Select Case k
            Case 0
                Red = Upper
                Green = Round(Upper * Sat * temp * temp * (3 - 2 * temp)) + lower
                Blue = lower
            Case 1
                Green = Upper
                Red = Round(Upper * Sat * (1 + temp * temp * (2 * temp - 3))) + lower
                Blue = lower
            Case 2
                Green = Upper
                Blue = Round(Upper * Sat * temp * temp * (3 - 2 * temp)) + lower
                Red = lower
            Case 3
                Blue = Upper
                Green = Round(Upper * Sat * (1 + temp * temp * (2 * temp - 3))) + lower
                Red = lower
            Case 4
                Blue = Upper
                Red = Round(Upper * Sat * temp * temp * (3 - 2 * temp)) + lower
                Green = lower
            Case 5
                Red = Upper
                Blue = Round(Upper * Sat * (1 + temp * temp * (2 * temp - 3))) + lower
                Green = lower
        End Select
        Return Color.FromArgb(255, Red, Green, Blue)
    End Function

    Public Function GetColor(ByVal Zr As Double, ByVal Zi As Double) As Color
        Dim Modulus As Double, k As Integer, Inten As Double, Sat As Double
        Modulus = Sqrt(Zr * Zr + Zi * Zi)
        If Modulus >= 1 Then
            Modulus = Log(Modulus)
        End If
        Modulus -= Int(Modulus)
        Modulus *= 4
        k = Int(Modulus)
        Modulus -= k
        ' Across each band, saturation falls at full intensity, then intensity falls, then each
        ' climbs back, so the colors match at band edges. Example: |z| = e^2.3 gives quarter 1 and
        ' position 0.2, so intensity is 0.912.
        Select Case k
            Case 0
                Inten = 0.99
                Sat = 0.99 - 0.69 * Modulus
            Case 1
                Inten = 0.99 - 0.39 * Modulus
                Sat = 0.3
            Case 2
                Inten = 0.6
                Sat = 0.99 - 0.69 * (1 - Modulus)
            Case 3
                Inten = 0.99 - 0.39 * (1 - Modulus)
                Sat = 0.99
        End Select
        Return IHS(Inten, Hue(Phase1(Zr, Zi)), Sat)
    End Function

End Module
