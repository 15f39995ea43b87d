''' <summary>
''' Tests run the AIV converter, cropper, saver and black-and-white routine against small PNG
''' pictures drawn into a temporary folder. Each test makes its input with PictureFile, calls the
''' routine, then checks the result's file format or chosen pixels. Calls that may show a message
''' box run inside a MessageBoxCloser timer, so a dialog is closed rather than blocking the run. The
''' Using disposes the timer once the call returns.
''' </summary>
Public Class AIVTests

    ''' <summary>
    ''' xUnit makes a new instance for each test, so every test gets its own GUID-named folder and
    ''' file names never collide.
    ''' </summary>
    Private ReadOnly dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "aiv-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        IO.Directory.CreateDirectory(dir)
    End Sub

    ' A picture file as a viewer opens it: 100x100, red with a blue lower right quarter.
    Private Function PictureFile(name As String) As String
        Dim file As String = IO.Path.Combine(dir, name)
        Using src As New Bitmap(100, 100), g As Graphics = Graphics.FromImage(src)
            g.Clear(Color.Red)
            g.FillRectangle(Brushes.Blue, 50, 50, 50, 50)
            src.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    ' Closes every message box that the call shows, as a user would.
    Private Function MessageBoxCloser() As Timer
        Dim closer As New Timer With {.Interval = 100}
        AddHandler closer.Tick, Sub()
                                    ' ToList copies the open forms first, because closing a form
                                    ' removes it from Application.OpenForms during the loop.
                                    For Each open As Form In Application.OpenForms.Cast(Of Form).ToList()
                                        open.Close()
                                    Next
                                End Sub
        closer.Start()
        Return closer
    End Function

    <Fact>
    Public Sub ConvertSavesTheNewFormatBeside()
        Dim file As String = PictureFile("convert.png")
        Using MessageBoxCloser()
            Dim cnv As New AIV.cConvert(file, "gif")
            cnv.Convert()
            Assert.True(cnv.Success)
        End Using
        ' The converted file sits beside the source with only its extension changed, so
        ' convert.png becomes convert.gif.
        Using img As Image = Image.FromFile(IO.Path.ChangeExtension(file, "gif"))
            Assert.Equal(Imaging.ImageFormat.Gif, img.RawFormat)
        End Using
    End Sub

    <Fact>
    Public Sub ConvertToAnUnknownFormatFails()
        Dim file As String = PictureFile("unknown.png")
        Using MessageBoxCloser()
            Dim cnv As New AIV.cConvert(file, "xyz")
            cnv.Convert()
            Assert.False(cnv.Success)
        End Using
        Assert.False(IO.File.Exists(IO.Path.ChangeExtension(file, "xyz")))
    End Sub

    <Fact>
    Public Sub CropTakesTheRegionAsTheBoxShowsIt()
        Dim img As Image = Image.FromFile(PictureFile("crop.png"))
        Dim box As New PictureBox With {.Width = 200, .Height = 200, .Image = img}
        ' The box is twice the picture's size, so the test expects box point 90,130 to map to
        ' picture point 45,65. The 40-pixel width then spans picture x 45 to 65. Output x 2 falls
        ' near picture x 46, which is red, and output x 30 falls near picture x 60, which is blue.
        Dim part As Bitmap = New AIV.cCrop().CropImage(img, 90, 130, 40, 20, box)
        Assert.Equal(New Size(40, 20), part.Size)
        Assert.Equal(Color.Red.ToArgb(), part.GetPixel(2, 10).ToArgb())
        Assert.Equal(Color.Blue.ToArgb(), part.GetPixel(30, 10).ToArgb())
    End Sub

    <Fact>
    Public Sub SaveWritesTheBoxImageInTheFormat()
        Dim box As New PictureBox With {.Image = Image.FromFile(PictureFile("save.png"))}
        Dim file As String = IO.Path.Combine(dir, "saved.bmp")
        Call New AIV.cGeneral().SaveImage(box, file, Imaging.ImageFormat.Bmp)
        Using img As New Bitmap(file)
            Assert.Equal(Imaging.ImageFormat.Bmp, img.RawFormat)
            ' Point 75,75 lies in the blue quarter covering 50 to 99.
            Assert.Equal(Color.Blue.ToArgb(), img.GetPixel(75, 75).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub BlackAndWhiteShowsTheGreyPictureAndKeepsTransparency()
        ' This changes TEMP for the whole test process, not just this test.
        Environment.SetEnvironmentVariable("TEMP", dir)
        Dim clear As String = IO.Path.Combine(dir, "clear.png")
        ' A new Bitmap starts fully transparent, so every pixel of this picture has alpha 0.
        Using b As New Bitmap(2, 2)
            b.Save(clear, Imaging.ImageFormat.Png)
        End Using
        Dim box As New PictureBox With {.Image = Image.FromFile(PictureFile("bw.png"))}
        Dim glass As New PictureBox With {.Image = Image.FromFile(clear)}
        ' An error shows a message box; closed, it fails the test instead of hanging it.
        Using MessageBoxCloser()
            Call New AIV.cGeneral().BW(box)
            Call New AIV.cGeneral().BW(glass)
        End Using
        Dim shown As New Bitmap(box.Image)
        ' Red 255 weighs 0.3: 76.5, rounded to even; blue 255 weighs 0.11: 28.05.
        Assert.Equal(Color.FromArgb(76, 76, 76).ToArgb(), shown.GetPixel(10, 10).ToArgb())
        Assert.Equal(Color.FromArgb(28, 28, 28).ToArgb(), shown.GetPixel(75, 75).ToArgb())
        ' The grey conversion must keep alpha 0 rather than make clear pixels opaque.
        Assert.Equal(0, New Bitmap(glass.Image).GetPixel(0, 0).A)
    End Sub

End Class
