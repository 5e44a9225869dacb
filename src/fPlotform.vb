' Renders a complex function into an off-screen bitmap, one pixel at a time, and shows that bitmap
' in a picture box. mnuPlot_Click turns the text boxes into the view window: Xlow, Yhigh, the
' pixel steps Dx and Dy, and the centre CZr/CZi. Mouse handlers use that window to turn pointer
' positions into complex numbers, to pan by dragging and to recentre on a double click. Resizing,
' custom sizes and file loading rebuild HiddenGraph and then call the plot again. The plot must
' run once before the hover readout works, because PlotDef and the window values are set there.
Imports System.IO
Public Class fPlotform
    Dim XDrag1, YDrag1, XDrag2, YDrag2 As Integer ' points to determine how much image will be dragged
    Dim MouseLocation, fatMouse As String
    Dim CustomSize As Boolean
    Const PicMaxW As Integer = 800
    Const PicMaxH As Integer = 550
    Dim ImageSqueezeFactor As Double
    Public HiddenWidth, HiddenHeight As Integer
    Public HiddenGraph As Bitmap

    Private Sub mnuPlot_Click(sender As Object, e As EventArgs) Handles mnuPlot.Click 'this computes function at every pixel
        ' If any step raises an error, execution continues at the next statement, so later steps
        ' still run with whatever values are already set.
        On Error Resume Next
        PlotDef = True
        Dim Yref, Xref, dArg As Double
        Dim ParseFine As Boolean
        ParseFine = Parse(txtPhaseLow.Text)
        Evaluate(0, 0, PhaseLow, dArg)
        ' The phase window always spans one full turn, starting at the typed base.
        PhaseHigh = PhaseLow + 2 * Pi
        ParseFine = Parse(txtHeight.Text)
        Evaluate(0, 0, PicHeight, dArg)
        ParseFine = Parse(txtCenter.Text)
        ' Both outputs are kept here and used as the real and imaginary parts of the centre.
        Evaluate(0, 0, Xref, Yref)
        ' CZr and CZi are the centre that picGraph_MouseUp later shifts by the drag distance.
        CZr = Xref : CZi = Yref
        ParseFine = Parse(txtFunction.Text)
        Dim iXmax, iYmax As Integer
        iXmax = HiddenGraph.Width
        iYmax = HiddenGraph.Height
        ' Pixels are square and sized so the bitmap height covers PicHeight. With PicHeight 4, a
        ' 500x400 bitmap and centre 0, Dx = 0.01, Xlow = -2.5 and Yhigh = 2.
        Dx = PicHeight / iYmax
        Dy = Dx
        Yhigh = Yref + Dy * iYmax / 2
        Xlow = Xref - Dx * iXmax / 2

        Dim MyGraphics As Graphics = Graphics.FromImage(HiddenGraph)
        Dim Yat, Xat, TheMod, TheArg As Double
        Dim ja, jb As Integer
        Dim Colorat As Color
        Dim MyPen As Pen
        For jb = 0 To iYmax - 1
            ' Rows run from the top down, so the imaginary part falls as jb grows.
            Yat = Yhigh - Dy * jb
            For ja = 0 To iXmax

                Xat = Xlow + ja * Dx
                Evaluate(Xat, Yat, TheMod, TheArg)
                Colorat = GetColor(TheMod, TheArg)
                ' Each pixel is drawn as a one-pixel line with its own pen, and the pen is
                ' disposed right after.
                MyPen = New Pen(Colorat, 1)
                MyGraphics.DrawLine(MyPen, ja, jb, ja + 1, jb)
                MyPen.Dispose()
            Next
        Next
        MyGraphics.Dispose()
        picGraph.Image = HiddenGraph
    End Sub

    Private Sub fPlotform_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PolarCoordinates = False
        ImageSqueezeFactor = 1
        CustomSize = False
        HiddenWidth = picGraph.Width
        HiddenHeight = picGraph.Height
        ' The first bitmap matches the picture box exactly, so the squeeze factor starts at 1.
        HiddenGraph = New Bitmap(HiddenWidth, HiddenHeight, Imaging.PixelFormat.Format24bppRgb)
        InitializePlot()
    End Sub
    Private Sub InitializePlot()
        Dim MyGraphics As Graphics = Graphics.FromImage(HiddenGraph)
        MyGraphics.Clear(Color.Black)
        MyGraphics.Dispose()
        ' Invalidate raises fPlotform_Paint, which hands the cleared bitmap to the picture box.
        Invalidate()
    End Sub
    Private Sub fPlotform_Paint(sender As Object, e As PaintEventArgs) Handles MyBase.Paint
        picGraph.Image = HiddenGraph
    End Sub
    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs)

    End Sub
    Private Sub picGraph_Click(sender As Object, e As EventArgs) Handles picGraph.Click
    End Sub
    Private Sub picGraph_DoubleClick(sender As Object, e As EventArgs) Handles picGraph.DoubleClick
        ' MouseLocation holds the last hover position in the same text form txtCenter accepts, so
        ' the plot recentres on the clicked point.
        txtCenter.Text = MouseLocation
        mnuPlot.PerformClick()
    End Sub
    Private Sub picGraph_MouseDown(sender As Object, e As MouseEventArgs) Handles picGraph.MouseDown
        ' The press position is held until picGraph_MouseUp compares it with the release position.
        XDrag1 = e.X
        YDrag1 = e.Y
    End Sub
    Private Sub picGraph_MouseLeave(sender As Object, e As EventArgs) Handles picGraph.MouseLeave
        lblPosition.Text = ""
        lblFunctionValue.Text = ""
    End Sub
    Private Sub picGraph_MouseMove(sender As Object, e As MouseEventArgs) Handles picGraph.MouseMove
        On Error Resume Next
        Dim Xmo As Integer
        Dim Ymo As Integer
        ' The squeeze factor maps displayed pixels to bitmap pixels. A 1600-pixel-wide bitmap
        ' shown at 800 has factor 2, so display x 100 becomes bitmap x 200.
        Xmo = e.X * ImageSqueezeFactor
        Ymo = e.Y * ImageSqueezeFactor
        ' Before the first plot, Xlow, Yhigh, Dx and Dy have not been set, so nothing is shown.
        If PlotDef = False Then Exit Sub
        Dim Xat, Yat, TheMod, TheArg As Double
        ' The 0.5 samples the middle of the pixel. Bitmap x 0 with Xlow -2.5 and Dx 0.01 gives
        ' -2.495.
        Xat = Xlow + (Xmo + 0.5) * Dx
        Yat = Yhigh - (Ymo + 0.5) * Dy
        Dim Po As String
        Po = ""
        If PolarCoordinates = True Then
            ' In polar mode the position is shown as its modulus and Phase, written as r*exp(θI).
            Po = Format(Math.Sqrt(Xat * Xat + Yat * Yat), "####0.0###") + "*exp("
            Po = Po + Format(Phase(Xat, Yat), "##0.0##") + "I)"
        Else
            ' A zero imaginary part is left out. A positive one gets an explicit "+", giving text
            ' such as 1.5+2.0I.
            If Yat <> 0 Then
                Po = Format(Yat, "########0.0#####") + "I"
                If Mid(Po, 1, 1) <> "-" Then
                    Po = "+" + Po
                End If
            End If
            Po = Format(Xat, "########0.0#####") + Po
        End If
        MouseLocation = Po
        Evaluate(Xat, Yat, TheMod, TheArg)
        Po = ""
        ' The function value is formatted by the same rules as the position, treating the two
        ' outputs as real and imaginary parts.
        If PolarCoordinates = True Then
            Po = Format(Math.Sqrt(TheMod * TheMod + TheArg * TheArg), "####0.0###") + "*exp("
            Po = Po + Format(Phase(TheMod, TheArg), "##0.0##") + "I)"
        Else
            If TheArg <> 0 Then
                Po = Format(TheArg, "########0.0#####") + "I"
                If Mid(Po, 1, 1) <> "-" Then
                    Po = "+" + Po
                End If
            End If
            Po = Format(TheMod, "########0.0#####") + Po
        End If
        fatMouse = Po
        lblPosition.Text = " Z = " + MouseLocation
        lblFunctionValue.Text = " f(Z) = " + fatMouse

    End Sub
    Private Sub picGraph_MouseUp(sender As Object, e As MouseEventArgs) Handles picGraph.MouseUp
        XDrag2 = e.X
        YDrag2 = e.Y
        ' Moves of 3 pixels or less, counted as horizontal plus vertical distance, are treated as
        ' clicks and do not pan.
        If Math.Abs(XDrag2 - XDrag1) + Math.Abs(YDrag2 - YDrag1) > 3 Then
            ' Subtracting the drag moves the centre opposite to the mouse, so the picture follows
            ' the pointer. The squeeze factor turns displayed pixels into bitmap pixels, as in
            ' picGraph_MouseMove. The extra decimals keep the centre from drifting over repeated drags.
            CZr = CZr + Dx * (XDrag1 - XDrag2) * ImageSqueezeFactor
            CZi = CZi - Dy * (YDrag1 - YDrag2) * ImageSqueezeFactor
            Dim pa As String
            pa = ""
            If PolarCoordinates = True Then
                pa = Format(Math.Sqrt(CZr * CZr + CZi * CZi), "#########0.0#########") + "*exp("
                pa = pa + Format(Phase(CZr, CZi), "##0.0###") + "I)"
            Else
                If CZi <> 0 Then
                    pa = Format(CZi, "#########0.0#########") + "I"
                    If Mid(pa, 1, 1) <> "-" Then pa = "+" + pa
                End If
                pa = Format(CZr, "#########0.0#########") + pa
            End If
            txtCenter.Text = pa
            ' The new centre goes through the text box, so the plot reparses it just as it does
            ' typed input.
            mnuPlot.PerformClick()
        End If
    End Sub

    Private Sub mnuOpen_Click(sender As Object, e As EventArgs) Handles mnuOpen.Click
        If ofdLoadFunction.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim LineOn, Left, Right As String
            Dim iSpot As Integer
            Dim LoadFile As New System.IO.StreamReader(ofdLoadFunction.FileName)
            Try
                LineOn = LoadFile.ReadLine()
                ' Files whose first line is not fPlot are ignored. Each line splits at its first "=",
                ' so a function may itself contain "=". Unknown keys and lines without "=" are skipped.
                If LineOn = "fPlot" Then
                    LineOn = LoadFile.ReadLine()
                    Do Until LineOn Is Nothing
                        iSpot = InStr(LineOn, "=")
                        ' With no "=", iSpot is 0, so the key is empty and matches no case. For
                        ' "Height=4", iSpot is 7, the key is "Height" and the value is the last 1
                        ' character, "4".
                        Left = Microsoft.VisualBasic.Left(LineOn, Math.Max(iSpot - 1, 0))
                        Right = Microsoft.VisualBasic.Right(LineOn, Len(LineOn) - iSpot)
                        Select Case Left
                            Case "Function" : txtFunction.Text = Right
                            Case "Center" : txtCenter.Text = Right
                            Case "Height" : txtHeight.Text = Right
                            Case "Phase Base" : txtPhaseLow.Text = Right
                            Case "Image Width" : txtPicWidth.Text = Right
                                ' Each size line applies at once using the other size box's
                                ' current text. A file with both size lines therefore rebuilds and
                                ' replots twice before the final plot.
                                btnCustomSize.PerformClick()
                            Case "Image Height" : txtPicHeight.Text = Right
                                btnCustomSize.PerformClick()
                        End Select
                        LineOn = LoadFile.ReadLine()
                    Loop
                    mnuPlot.PerformClick()
                End If
            Finally
                LoadFile.Close()
                LoadFile.Dispose()
            End Try
        End If
    End Sub
    Private Sub mnuSave_Click(sender As Object, e As EventArgs) Handles mnuSave.Click
        If sfdSaveImageAndFunction.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim ExtensionLess As String
            Dim ifn As Integer
            ExtensionLess = sfdSaveImageAndFunction.FileName
            ifn = InStrRev(ExtensionLess, ".")
            ' The extension is removed only if the last dot comes after the last backslash. For
            ' C:\a.b\plot the dot is at 5 and the backslash at 7, so the name is kept whole.
            If ifn > InStrRev(ExtensionLess, "\") Then ExtensionLess = Microsoft.VisualBasic.Left(ExtensionLess, ifn - 1)
            Dim MySave As StreamWriter
            ' The settings file starts with fPlot, the header mnuOpen_Click requires, and both
            ' files share one base name.
            MySave = New StreamWriter(ExtensionLess + ".fpf")
            MySave.WriteLine("fPlot")
            MySave.WriteLine("Function=" + txtFunction.Text)
            MySave.WriteLine("Center=" + txtCenter.Text)
            MySave.WriteLine("Height=" + txtHeight.Text)
            MySave.WriteLine("Phase Base=" + txtPhaseLow.Text)
            MySave.WriteLine("Image Width=" + txtPicWidth.Text)
            MySave.WriteLine("Image Height=" + txtPicHeight.Text)
            MySave.Close()
            MySave.Dispose()
            ' The full-resolution bitmap is saved, not the scaled-down display.
            HiddenGraph.Save(ExtensionLess + ".bmp", Imaging.ImageFormat.Bmp)
        End If
    End Sub
    Private Sub mnuExit_Click(sender As Object, e As EventArgs) Handles mnuExit.Click
        Me.Close()
    End Sub
    Private Sub btnCustomSize_Click(sender As Object, e As EventArgs) Handles btnCustomSize.Click
        CustomSize = True
        picGraph.Anchor = AnchorStyles.Left Or AnchorStyles.Top
        ' Sizes above 2000 are reset to 1000, and sizes below 10, including text that Val reads as
        ' 0, become 10.
        If Val(txtPicWidth.Text) > 2000 Then txtPicWidth.Text = "1000"
        If Val(txtPicWidth.Text) < 10 Then txtPicWidth.Text = "10"
        HiddenWidth = CInt(txtPicWidth.Text())
        If Val(txtPicHeight.Text) > 2000 Then txtPicHeight.Text = "1000"
        If Val(txtPicHeight.Text) < 10 Then txtPicHeight.Text = "10"
        HiddenHeight = CInt(txtPicHeight.Text())
        ImageSqueezeFactor = 1
        ' The factor is the largest of 1, width/800 and height/550. For 1200x1100 that gives 1.5
        ' and 2, so the factor is 2 and the display is 600x550.
        If HiddenWidth > PicMaxW Then ImageSqueezeFactor = HiddenWidth / PicMaxW
        If HiddenHeight / PicMaxH > ImageSqueezeFactor Then ImageSqueezeFactor = HiddenHeight / PicMaxH
        Dim PWidth As Integer
        Dim PHeight As Integer
        PHeight = HiddenHeight / ImageSqueezeFactor
        PWidth = HiddenWidth / ImageSqueezeFactor
        ' The form keeps a minimum of 502x600. Otherwise it adds margins of 102 and 200 around the
        ' picture.
        If PWidth < 400 Then Width = 502 Else Width = PWidth + 102
        If PHeight < 400 Then Height = 600 Else Height = PHeight + 200
        picGraph.Width = PWidth
        picGraph.Height = PHeight
        picGraph.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
        HiddenGraph.Dispose()
        HiddenGraph = New Bitmap(HiddenWidth, HiddenHeight, Imaging.PixelFormat.Format24bppRgb)
        InitializePlot()
        mnuPlot.PerformClick()
        ' While CustomSize is true, fPlotform_ResizeEnd leaves the bitmap alone, so the chosen
        ' dimensions are not replaced by the picture box size.
        CustomSize = False
    End Sub
    Private Sub fPlotform_ResizeEnd(sender As Object, e As EventArgs) Handles MyBase.ResizeEnd
        If CustomSize = False Then
            ImageSqueezeFactor = 1
            HiddenWidth = picGraph.Width
            HiddenHeight = picGraph.Height
            ' Str puts a leading space before positive numbers. btnCustomSize_Click later reads
            ' these boxes with Val and CInt.
            txtPicWidth.Text = Str(HiddenWidth)
            txtPicHeight.Text = Str(HiddenHeight)
            HiddenGraph.Dispose()
            ' A resize drops any custom size and matches the bitmap to the picture box pixel for
            ' pixel.
            HiddenGraph = New Bitmap(HiddenWidth, HiddenHeight, Imaging.PixelFormat.Format24bppRgb)
            InitializePlot()
            mnuPlot.PerformClick()
        End If
    End Sub
    Private Sub chkPolar_CheckedChanged(sender As Object, e As EventArgs) Handles chkPolar.CheckedChanged
        ' The flag changes only how positions and values are written in the readouts. The next
        ' mouse move picks it up.
        If chkPolar.Checked() = True Then PolarCoordinates = True Else PolarCoordinates = False
    End Sub

    Private Sub lblFunctionValue_Click(sender As Object, e As EventArgs) Handles lblFunctionValue.Click

    End Sub
End Class
