''' <summary>
''' Cuts a rectangle out of the image shown in a PictureBox and returns it as a new bitmap, which
''' the caller owns and must dispose.
''' </summary>
Public Class cCrop

    Public Function CropImage(ByRef img As Image, ByVal cropX As Integer, ByVal cropY As Integer, ByVal cropWidth As Integer, ByVal cropHeight As Integer, ByVal pbox As PictureBox) As Bitmap
        ' Create the new bitmap and associated graphics object
        Dim srcRect As New Rectangle(cropX, cropY, cropWidth, cropHeight)

        ' The shown image is first stretched to the control's size, so the crop rectangle is in
        ' on-screen pixels: an 800x600 image in a 400x300 box cropped at (10,10,100,50) takes
        ' source pixels 20 to 220 across and 20 to 120 down.
        Dim fullsizeimage As New Bitmap(pbox.Image, pbox.Width, pbox.Height)

        ' img supplies only the resolution; its pixels are never read.
        fullsizeimage.SetResolution(img.HorizontalResolution, img.VerticalResolution)

        Dim bmp As New Bitmap(cropWidth, cropHeight)
        bmp.SetResolution(img.HorizontalResolution, img.VerticalResolution)

        Dim g As Graphics = Graphics.FromImage(bmp)
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        ' Draw the specified section of the source bitmap to the new one
        g.DrawImage(fullsizeimage, 0, 0, srcRect, GraphicsUnit.Pixel)
        g.Dispose()
        fullsizeimage.Dispose()

        Return bmp

    End Function

End Class
