using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace ait
{
    /// <summary>
    /// Surrounds an image with a solid border and overwrites the source file.
    /// </summary>
    public class cBorder
    {
        private Image _image;
        private string _imageFilename;
        public cBorder(string img)
        {
            _imageFilename = img;
            _image = Image.FromFile(img);
        }

        /// <summary>
        /// s is the border width in pixels on each side; a 100x50 image with s=5 becomes 110x60. co
        /// is a colour name; an unknown name yields a colour with all components zero.
        /// </summary>
        public void Make(int s, string co)
        {
            try
            {
                int y;
                int x;
                int p;
                int loopTo;
                int loopTo1;
                p = _image.Height;
                y = _image.Width;
                var c = Color.FromName(co);
                var b = new Bitmap(y + (s * 2), p + (s * 2));
                // Format is captured before disposal so the file is saved in its original format.
                var fmt = _image.RawFormat;
                for (x = 0, loopTo = b.Height - 1; x <= loopTo; x++)
                {
                    for (y = 0, loopTo1 = b.Width - 1; y <= loopTo1; y++)
                        b.SetPixel(y, x, c);
                }

                // Matching DPI keeps DrawImage at the original pixel size instead of rescaling by
                // resolution.
                b.SetResolution(_image.HorizontalResolution, _image.VerticalResolution);
                var g = Graphics.FromImage(b);
                g.DrawImage(_image, new PointF(s, s));
                // The source must be disposed before saving, since Image.FromFile keeps the file
                // locked.
                _image.Dispose();
                _image = b;
                _image.Save(_imageFilename, fmt);
                Console.WriteLine("Made border To " + _imageFilename + ". Color: " + co + ".Size: " + s.ToString() + ".");
                g.Dispose();
            }
            catch (Exception ex)
            {
                var e = ex;
                Console.WriteLine(e.Message);
            }
        }
    }
}
