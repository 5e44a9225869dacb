Imports System.IO

''' <summary>One test for each job of the program, through the real form.</summary>
Public Class JobTests

    ''' <summary>
    ''' Each test gets its own uniquely named temp folder, so the save and open tests never read
    ''' files left by another run.
    ''' </summary>
    Private ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "fPlotTests" + Guid.NewGuid().ToString("N"))

    <Fact>
    Sub StartOpensTheFormWithBlackPictureAndDefaults()
        Dim App As New Global.fPlot.My.MyApplication()
        Dim Members = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance
        ' OnCreateMainForm is protected on the application framework class, so reflection with
        ' NonPublic builds the main form the way startup does, without entering the message loop.
        App.GetType().GetMethod("OnCreateMainForm", Members).Invoke(App, Nothing)
        Using f As fPlotform = Assert.IsType(Of fPlotform)(App.GetType().GetProperty("MainForm", Members).GetValue(App))
            f.Show()
            Application.DoEvents()
            Assert.Equal({"Z", "0", "10", "-pi", "400", "400"},
                         {f.txtFunction.Text, f.txtCenter.Text, f.txtHeight.Text, f.txtPhaseLow.Text, f.txtPicWidth.Text, f.txtPicHeight.Text})
            ' The off-screen bitmap matches the picture box and is its Image, and it is still
            ' black because nothing has been plotted yet.
            Assert.Equal(f.picGraph.Size, f.HiddenGraph.Size)
            Assert.Same(f.HiddenGraph, f.picGraph.Image)
            Assert.Equal(Color.Black.ToArgb(), f.HiddenGraph.GetPixel(f.HiddenGraph.Width \ 2, f.HiddenGraph.Height \ 2).ToArgb())
        End Using
    End Sub

    <Fact>
    Sub PlotColoursEachPixelByTheFunctionAndGoesOnAfterABadEntry()
        Using f = Sized("40", "40")
            f.txtFunction.Text = "Z*Z"
            f.mnuPlot.PerformClick()
            ' The top left pixel is -5+5i, where Z*Z is -50i.
            Assert.Equal(GetColor(0, -50), f.HiddenGraph.GetPixel(0, 0))
            ' Moving the centre to 1 shifts the top-left pixel to -4+5i, and (-4+5i)^2 = 16-25-40i
            ' = -9-40i.
            f.txtCenter.Text = "1"
            f.mnuPlot.PerformClick()
            Assert.Equal(GetColor(-9, -40), f.HiddenGraph.GetPixel(0, 0))
            f.txtFunction.Text = "Z2"
            ' "Z2" is rejected with exactly one message, and the menu handler still plots
            ' afterwards.
            Assert.Equal(1, Answered(Sub() f.mnuPlot.PerformClick()))
            ' The parse stopped after Z, and the picture is drawn with that.
            Assert.Equal(GetColor(-4, 5), f.HiddenGraph.GetPixel(0, 0))
        End Using
    End Sub

    <Fact>
    Sub CursorReadOutShowsZAndFInCartesianAndPolarForm()
        Using f = Sized("40", "40")
            f.txtHeight.Text = "1"
            f.txtFunction.Text = "2Z"
            f.mnuPlot.PerformClick()
            ' At height 1 over 40 pixels each pixel is 0.025 wide, and pixel (20,20) reads half a
            ' pixel past the centre: 0.0125-0.0125I, so 2Z is 0.025-0.025I.
            Move(f, 20, 20)
            Assert.Equal(" Z = 0.0125-0.0125I", f.lblPosition.Text)
            Assert.Equal(" f(Z) = 0.025-0.025I", f.lblFunctionValue.Text)
            f.chkPolar.Checked = True
            Move(f, 20, 20)
            ' The polar form shows the modulus 0.0125·√2 ≈ 0.0177 and the argument -π/4 ≈ -0.785,
            ' and doubling Z doubles only the modulus.
            Assert.Equal(" Z = 0.0177*exp(-0.785I)", f.lblPosition.Text)
            Assert.Equal(" f(Z) = 0.0354*exp(-0.785I)", f.lblFunctionValue.Text)
        End Using
    End Sub

    <Fact>
    Sub DoubleClickMakesThePointTheCenter()
        Using f = Sized("40", "40")
            f.txtHeight.Text = "1"
            f.mnuPlot.PerformClick()
            Move(f, 30, 10)
            Raise(f.picGraph, "OnDoubleClick", EventArgs.Empty)
            ' Pixel (30,10) is -0.5+30.5·0.025 = 0.2625 across and 0.5-10.5·0.025 = 0.2375 up, and
            ' the window's edges then sit half the height of 1 from that centre.
            Assert.Equal("0.2625+0.2375I", f.txtCenter.Text)
            Assert.Equal(0.2625 - 0.5, Xlow, 9)
            Assert.Equal(0.2375 + 0.5, Yhigh, 9)
        End Using
    End Sub

    <Fact>
    Sub DragPansFromThePlottedCenter()
        Using f = Sized("100", "100")
            f.txtCenter.Text = "5"
            f.mnuPlot.PerformClick()
            ' With 100 pixels over height 10, a 40-pixel drag to the right is 4 units, so the
            ' centre goes from 5 to 1 and Xlow from 0 to -4.
            Raise(f.picGraph, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 50, 0))
            Raise(f.picGraph, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 50, 50, 0))
            Assert.Equal(1, Val(f.txtCenter.Text), 9)
            Assert.Equal(1 - 5, Xlow, 9)
            f.chkPolar.Checked = True
            ' A 40-pixel drag downward raises the centre by 4i to 1+4i, shown in polar form as √17
            ' = 4.1231056256 at atan(4) = 1.3258.
            Raise(f.picGraph, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 50, 10, 0))
            Raise(f.picGraph, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 50, 50, 0))
            Assert.Matches("^4\.1231056256\*exp\(1\.3258I\)$", f.txtCenter.Text)
            Assert.Equal(1, CZr, 3)
            Assert.Equal(4, CZi, 3)
        End Using
    End Sub

    <Fact>
    Sub SaveWritesTheFunctionFileAndThePicture()
        Directory.CreateDirectory(Folder)
        Using f = Sized("40", "30")
            f.txtFunction.Text = "SIN(Z)"
            f.txtCenter.Text = "1+I"
            f.sfdSaveImageAndFunction.FileName = Path.Combine(Folder, "saved.fpf")
            ' Saving does not plot first, and it writes the boxes' texts as they stand, plus a
            ' bitmap with the same base name.
            Assert.Equal(1, Answered(Sub() f.mnuSave.PerformClick()))
            Assert.Equal({"fPlot", "Function=SIN(Z)", "Center=1+I", "Height=10", "Phase Base=-pi", "Image Width=40", "Image Height=30"},
                         File.ReadAllLines(Path.Combine(Folder, "saved.fpf")))
            Using Saved As New Bitmap(Path.Combine(Folder, "saved.bmp"))
                Assert.Equal(New Size(40, 30), Saved.Size)
            End Using
        End Using
        Directory.Delete(Folder, True)
    End Sub

    <Fact>
    Sub OpenFillsTheBoxesSetsTheSizeAndPlots()
        Directory.CreateDirectory(Folder)
        Dim Good = Path.Combine(Folder, "good.fpf"), Other = Path.Combine(Folder, "other.fpf")
        ' The trailing empty line must be tolerated.
        File.WriteAllLines(Good, {"fPlot", "Function=Z*Z", "Center=1+I", "Height=4", "Phase Base=0", "Image Width=60", "Image Height=30", ""})
        File.WriteAllLines(Other, {"Other", "Function=Z"})
        Using f = Sized("40", "40")
            f.ofdLoadFunction.FileName = Good
            Answered(Sub() f.mnuOpen.PerformClick())
            Assert.Equal({"Z*Z", "1+I", "4", "0", "60", "30"},
                         {f.txtFunction.Text, f.txtCenter.Text, f.txtHeight.Text, f.txtPhaseLow.Text, f.txtPicWidth.Text, f.txtPicHeight.Text})
            Assert.Equal(New Size(60, 30), f.HiddenGraph.Size)
            Assert.Equal(0, PhaseLow)
            ' Pixel (0,0) lies at Xlow + Yhigh·i, so its colour is that of (Xlow + Yhigh·i)^2 with
            ' the real and imaginary parts expanded.
            Assert.Equal(GetColor(Xlow * Xlow - Yhigh * Yhigh, 2 * Xlow * Yhigh), f.HiddenGraph.GetPixel(0, 0))
            f.ofdLoadFunction.FileName = Other
            Answered(Sub() f.mnuOpen.PerformClick())
            Assert.Equal("Z*Z", f.txtFunction.Text)
        End Using
        Directory.Delete(Folder, True)
    End Sub

    <Fact>
    Sub SetImageSizeClampsAndSqueezesAndTheReadOutFollows()
        Using f = Sized("2500", "5")
            ' A width of 2500 is clamped down to 1000, and a height of 5 is raised to 10.
            Assert.Equal({"1000", "10"}, {f.txtPicWidth.Text, f.txtPicHeight.Text})
            Assert.Equal(New Size(1000, 10), f.HiddenGraph.Size)
            ' 1000 is squeezed by 1000/800 into the picture box.
            Assert.Equal(New Size(800, 8), f.picGraph.Size)
            ' Box point (400,4) maps to image pixel (500,5), and with one unit per pixel this
            ' reads half a pixel past the centre: 0.5-0.5I.
            Move(f, 400, 4)
            Assert.Equal(" Z = 0.5-0.5I", f.lblPosition.Text)
        End Using
    End Sub

    <Fact>
    Sub ResizeEndFitsThePictureToTheBox()
        Using f As New fPlotform()
            f.Show()
            f.Width += 60
            f.Height += 30
            ' The box size typed into the text boxes comes through Str, which puts a leading space
            ' before positive numbers.
            Raise(f, "OnResizeEnd", EventArgs.Empty)
            Assert.Equal(f.picGraph.Size, f.HiddenGraph.Size)
            Assert.Equal({Str(f.picGraph.Width), Str(f.picGraph.Height)}, {f.txtPicWidth.Text, f.txtPicHeight.Text})
            ' A pixel that is no longer black shows that resizing also replots.
            Assert.NotEqual(Color.Black.ToArgb(), f.HiddenGraph.GetPixel(0, 0).ToArgb())
        End Using
    End Sub

    <Fact>
    Sub ExitClosesTheForm()
        ' There is no Using block, because the Exit menu item itself must close and dispose the
        ' form.
        Dim f As New fPlotform()
        f.Show()
        f.mnuExit.PerformClick()
        Assert.True(f.IsDisposed)
    End Sub

End Class
