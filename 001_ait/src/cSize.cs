/*
 * Scales an image file by a percentage and overwrites it in its original format. Scale computes
 * the new size, and Resize draws the loaded image onto a fresh bitmap of that size. Save then
 * writes the result back over the source file.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;

namespace ait
{
    public class cSize
    {
        private Image _image;
        private string _imageFilename;
        private ImageFormat _imgFormat;
        public cSize(string img)
        {
            _imageFilename = img;
            _image = Image.FromFile(img);
            _imgFormat = _image.RawFormat;
        }

        public void Scale(int p)
        {
            try
            {
                int height;
                int width;
                width = _image.Width;
                height = _image.Height;
                // Example: p = 50 on 800x600 gives 400x300. A zero result, such as p = 0, makes
                // the Bitmap constructor throw, and the catch prints it.
                width = (int)Math.Round(p / 100d * width);
                height = (int)Math.Round(p / 100d * height);
                var resized = Resize(width, height);
                // Disposed before saving so the lock Image.FromFile holds on the target file is
                // released.
                _image.Dispose();
                _image = resized;
                Save();
                Console.WriteLine("Image " + _imageFilename + " saved OK.");
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
        }

        private Image Resize(int w, int h)
        {
            var image = new Bitmap(w, h);
            var g = Graphics.FromImage(image);
            // The destination rectangle is one pixel larger than the bitmap in each direction;
            // drawing past the edge is clipped.
            g.DrawImage(_image, 0, 0, image.Width + 1, image.Height + 1);
            return image;
        }

        private void Save()
        {
            try
            {
                _image.Save(_imageFilename, _imgFormat);
            }
            catch (Exception)
            {
                // Scale's catch reports the error, so it does not say the image was saved.
                throw;
            }
        }
    }
}
