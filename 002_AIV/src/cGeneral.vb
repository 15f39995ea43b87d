''' <summary>
''' Holds PictureBox image helpers. SaveImage writes the displayed image to a file. BW turns the
''' displayed image to grayscale by passing it through two bitmap files in the TEMP folder, and
''' ConvertToGrayscale records the output path in BWimg for BW to load.
''' </summary>
Public Class cGeneral

    Dim BWimg As String

    Sub SaveImage(ByVal img As PictureBox, ByVal fname As String, ByVal type As System.Drawing.Imaging.ImageFormat)

        img.CreateGraphics().Dispose()

        Dim imgCopy As Image

        imgCopy = img.Image

        ' Two half-turns cancel, so the saved pixels match what is shown.
        imgCopy.RotateFlip(RotateFlipType.Rotate180FlipNone)
        imgCopy.RotateFlip(RotateFlipType.Rotate180FlipNone)

        imgCopy.Save(fname, type)

    End Sub

    Sub BW(ByVal img As PictureBox)
        Try
            img.Refresh()
            img.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
            img.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)

            Dim Temp As String
            Temp = Environment.GetEnvironmentVariable("TEMP")
            Temp += IO.Path.DirectorySeparatorChar & "img.bmp"
            img.Image.Save(Temp)

            Dim myBitmap As Bitmap
            myBitmap = Bitmap.FromFile(Temp)

            ' This must run before the ImageLocation assignment below, because this call is what
            ' sets BWimg to the grayscale file's path.
            ConvertToGrayscale(myBitmap)
            myBitmap.Dispose()

            img.Image.Dispose()
            img.ImageLocation = BWimg
            img.Load()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub ConvertToGrayscale(ByVal source As Bitmap)
        Dim output As Bitmap = New Bitmap(source.Width, source.Height)
        BWimg = Environment.GetEnvironmentVariable("TEMP")
        BWimg += IO.Path.DirectorySeparatorChar & "foo.bmp"

        Dim j As Integer
        Dim i As Integer
        For j = 0 To output.Height - 1
            For i = 0 To output.Width - 1
                Dim pixel As Color = source.GetPixel(i, j)
                ' The weights sum to 1, so the result stays within 0 to 255. For example,
                ' (200,100,50) gives 60+59+5.5=124.5, which CInt rounds to even, giving 124.
                Dim grayScale As Integer = CInt(pixel.R * 0.3 + pixel.G * 0.59 + pixel.B * 0.11)
                ' Alpha is copied unchanged, so transparency survives the conversion.
                output.SetPixel(i, j, Color.FromArgb(pixel.A, grayScale, grayScale, grayScale))
            Next
        Next
        output.Save(BWimg)
        output.Dispose()
    End Sub
End Class
