/*
 * Makes a thumbnail 128 pixels wide whose height is scaled through a whole-number percentage. The
 * source is disposed before returning, and the caller owns the returned bitmap.
 */
using Microsoft.VisualBasic;
using System;
using System.Drawing;
using System.IO;

namespace ait
{
    public class cThumbs
    {
        private string _albumpath;
        private int _filename;
        public cThumbs(string Path)
        {
            _albumpath = Path;
        }

        public Image GenerateThumb(string filename)
        {
            const int maxWidthInPx = 128;
            int height;
            Bitmap image;
            Graphics g;
            var sourceImage = Image.FromFile(filename);
            height = sourceImage.Height;
            int thumbWidth = maxWidthInPx;
            // The ratio is rounded to a whole percent first. A 1000x750 source gives 13 percent,
            // so the height is Math.Round(97.5) = 98 instead of an exact 96.
            int scalePercent = (int)Math.Round((double)thumbWidth / sourceImage.Width * 100);
            int thumbHeight = (int)Math.Round(scalePercent / 100d * height);
            image = new Bitmap(thumbWidth, thumbHeight);
            g = Graphics.FromImage(image);
            g.DrawImage(sourceImage, 0, 0, image.Width + 1, image.Height + 1);
            g.Dispose();
            sourceImage.Dispose();
            return image;
        }
    }
}
