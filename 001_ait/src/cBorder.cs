/*
 * Adds a solid border around an image file and overwrites it in its original format. Make builds a
 * canvas larger by s pixels on each side and fills it with the named color. It then draws the
 * original at offset (s, s) and saves. Errors are printed, not thrown.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace ait
{
    public class cBorder
    {
        private Image _image;
        private string _imageFilename;
        public cBorder(string img)
        {
            _imageFilename = img;
            _image = Image.FromFile(img);
        }

        public void Make(int s, string co)
        {
            try
            {
                int y;
                int x;
                int height;
                int width;
                height = _image.Height;
                width = _image.Width;
                var c = Color.FromName(co);
                // Example: a 100x80 image with s = 5 gives a 110x90 canvas.
                var b = new Bitmap(width + (s * 2), height + (s * 2));
                var fmt = _image.RawFormat;
                for (y = 0; y < b.Height; y++)
                {
                    for (x = 0; x < b.Width; x++)
                        b.SetPixel(x, y, c);
                }

                // Matching the source resolution keeps DrawImage, which draws at physical size,
                // from rescaling the picture onto the canvas.
                b.SetResolution(_image.HorizontalResolution, _image.VerticalResolution);
                var g = Graphics.FromImage(b);
                g.DrawImage(_image, new PointF(s, s));
                // The source is disposed before saving to release the lock Image.FromFile keeps on
                // the file being overwritten.
                _image.Dispose();
                _image = b;
                _image.Save(_imageFilename, fmt);
                Console.WriteLine("Made border To " + _imageFilename + ". Color: " + co + ".Size: " + s.ToString() + ".");
                g.Dispose();
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
        }
    }
}
