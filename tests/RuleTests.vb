Imports System.Numerics

''' <summary>The parser, the evaluator and the colour rule that the jobs rest on.</summary>
Public Class RuleTests

    Sub New()
        PhaseLow = -PlotFun.Pi
        PhaseHigh = PlotFun.Pi
    End Sub

    ''' <summary>Parses Text and evaluates it at Z = 3 + i.</summary>
    Private Shared Function Value(Text As String) As Complex
        Dim Wr, Wi As Double
        Assert.False(Parse(Text))
        Evaluate(3, 1, Wr, Wi)
        Return New Complex(Wr, Wi)
    End Function

    Private Shared Sub Near(Expected As Complex, Actual As Complex)
        Assert.True((Expected - Actual).Magnitude < 0.000000001, $"expected {Expected}, got {Actual}")
    End Sub

    <Theory>
    <InlineData("2^3^2", 512, 0)>
    <InlineData("8-3-2", 3, 0)>
    <InlineData("8/4/2", 1, 0)>
    <InlineData("2+3*4", 14, 0)>
    <InlineData("-2^2", -4, 0)>
    <InlineData("--Z", 3, 1)>
    <InlineData("2Z", 6, 2)>
    <InlineData("3(Z+1)", 12, 3)>
    <InlineData("ZI", -1, 3)>
    <InlineData("1/2E-3", 500, 0)>
    <InlineData("2.5I", 0, 2.5)>
    <InlineData("2PI", 6.28318530717958, 0)>
    <InlineData("Z/(1+2I)", 1, -1)>
    Sub OperatorsGroupAndLiteralsRead(Text As String, Re As Double, Im As Double)
        Near(New Complex(Re, Im), Value(Text))
    End Sub

    <Fact>
    Sub FunctionsMatchComplexMath()
        Dim Z As New Complex(3, 1)
        Near(Complex.Exp(Z), Value("EXP(Z)"))
        Near(Complex.Log(Z), Value("LOG(Z)"))
        Near(Complex.Sin(Z), Value("SIN(Z)"))
        Near(Complex.Cos(Z), Value("COS(Z)"))
        Near(Complex.Tan(Z / 4), Value("TAN(Z/4)"))
        Near(Complex.Atan(Z), Value("ATN(Z)"))
    End Sub

    <Fact>
    Sub ArgumentWindowPlacesTheBranchCut()
        Near(New Complex(0, -Math.PI / 2), Value("LOG(-I)"))
        Near(Complex.FromPolarCoordinates(1, -Math.PI / 4), Value("(-I)^0.5"))
        PhaseLow = 0
        PhaseHigh = 2 * PlotFun.Pi
        Near(New Complex(0, 3 * Math.PI / 2), Value("LOG(-I)"))
        Near(Complex.FromPolarCoordinates(1, 3 * Math.PI / 4), Value("(-I)^0.5"))
    End Sub

    ''' <summary>Each bad entry returns True, shows one message and points the arrow at the fault.</summary>
    <Theory>
    <InlineData("Z2", "Z2")>
    <InlineData("Z+*Z", "Z+*")>
    <InlineData("Z+Q", "Z+Q")>
    <InlineData("3(Z+1", "3(Z+1")>
    <InlineData("(Z))", "(Z))")>
    <InlineData("Z+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1", "Z+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1+1")>
    Sub BadEntriesAreReported(Text As String, UpToArrow As String)
        Dim Failed As Boolean
        Assert.Equal(1, Answered(Sub() Failed = Parse(Text)))
        Assert.True(Failed)
        Assert.Equal(UpToArrow, Mid(Instring, 1, ThisChar))
    End Sub

    <Fact>
    Sub ColourBandsAndHue()
        ' Modulus 1 starts a band at full brightness and saturation; the argument gives the hue.
        Assert.Equal(Color.FromArgb(252, 3, 3), GetColor(1, 0))
        Assert.Equal(Color.FromArgb(128, 252, 3), GetColor(0, 1))
        Assert.Equal(Color.FromArgb(3, 252, 252), GetColor(-1, 0))
        ' e^2.6 lies in the third quarter of its band: intensity 0.6, saturation 0.576.
        Assert.Equal(Color.FromArgb(153, 65, 65), GetColor(Math.Exp(2.6), 0))
        ' Below 1 the bands run over the modulus itself, above 1 over its log.
        Assert.Equal(Color.FromArgb(153, 107, 107), GetColor(0.5, 0))
        Assert.Equal(GetColor(0.5, 0), GetColor(Math.Exp(1.5), 0))
    End Sub

End Class
