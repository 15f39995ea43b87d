/*
 * Builds thumbnails for an ImageList and copies a picture box's image to the clipboard; the class
 * keeps no state between calls.
 */
using System.Drawing;
using System.Windows.Forms;

namespace General
{
    public class cImage
    {
        public cImage()
        {
        }

        public Image GenerateThumbnail(string filename, ImageList ilist)
        {
            Image thumbnail = null;
            // FromFile holds the file open until disposal, so the original is disposed after the
            // scaled copy is made.
            Image original = Image.FromFile(filename);

            int x = ilist.ImageSize.Width;
            int y = ilist.ImageSize.Height;

            thumbnail = Resize(original, x, y);
            original.Dispose();

            return thumbnail;
        }

        // Function to resize the image
        private Image Resize(Image Original, int Width, int Height)
        {
            // Stretches without keeping aspect ratio: a 400x200 source becomes a 64x64 bitmap.
            Bitmap objImage = new Bitmap(Width, Height);

            Graphics objGraphic = Graphics.FromImage(objImage);
            objGraphic.DrawImage(Original, 0, 0, objImage.Width + 1, objImage.Height + 1);
            objGraphic.Dispose();

            return objImage;
        }

        public void CopyToClipboard(PictureBox pbox)
        {
            Image img = pbox.Image;
            Clipboard.SetImage(img);
        }
    }
}
