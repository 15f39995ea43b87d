/*
 * Converts an image file to grayscale in place. The constructor loads the file and records its
 * original format, and Make rewrites every pixel and saves back over the same path in that format.
 * Failures in Make are printed, not thrown.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace ait
{
    public class cBW
    {
        private Image _image;
        private string _imageFilename;
        private ImageFormat _imgFormat;
        public cBW(string img)
        {
            _image = Image.FromFile(img);
            _imageFilename = img;
            _imgFormat = _image.RawFormat;
        }

        public void Make()
        {
            try
            {
                // Copying into a new Bitmap lets the loaded image be disposed, freeing the lock
                // Image.FromFile holds so the save can overwrite the file.
                var image = new Bitmap(_image);
                _image.Dispose();
                int x;
                int y;
                int p;
                for (y = 0; y < image.Height; y++)
                {
                    for (x = 0; x < image.Width; x++)
                    {
                        var c = image.GetPixel(x, y);
                        // Weighted luma: pure red (255,0,0) gives Math.Round(76.5) = 76 for all
                        // three channels; alpha is kept unchanged.
                        p = (int)Math.Round(c.R * 0.3d + c.G * 0.59d + c.B * 0.11d);
                        image.SetPixel(x, y, Color.FromArgb(c.A, p, p, p));
                    }
                }

                _image = image;
                _image.Save(_imageFilename, _imgFormat);
                Console.WriteLine("Image " + _imageFilename + " converted to grayscale image.");
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
        }
    }
}
