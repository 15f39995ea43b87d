Public Class AIVTests

    ' A picture as a viewer has it: loaded from a file, red with a blue lower right quarter.
    Private Function Picture(name As String) As Image
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), name)
        Using src As New Bitmap(100, 100), g As Graphics = Graphics.FromImage(src)
            g.Clear(Color.Red)
            g.FillRectangle(Brushes.Blue, 50, 50, 50, 50)
            src.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return Image.FromFile(file)
    End Function

    <Fact>
    Public Sub CropTakesTheRegionAsTheBoxShowsIt()
        Dim img As Image = Picture("crop.png")
        Dim box As New PictureBox With {.Width = 200, .Height = 200, .Image = img}
        Dim part As Bitmap = New AIV.cCrop().CropImage(img, 90, 130, 40, 20, box)
        Assert.Equal(New Size(40, 20), part.Size)
        Assert.Equal(Color.Red.ToArgb(), part.GetPixel(2, 10).ToArgb())
        Assert.Equal(Color.Blue.ToArgb(), part.GetPixel(30, 10).ToArgb())
    End Sub

End Class
