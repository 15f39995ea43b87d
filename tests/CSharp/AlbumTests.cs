/*
 * Builds an image list and list view by hand, runs cAlbum on them directly, and checks thumbnails,
 * copied originals, colours and links.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using Album;
using Xunit;

namespace Tests
{
    public class AlbumTests : TestFolder
    {
        [Fact]
        public void AlbumWritesThumbsOriginalsAndPageInTheColours()
        {
            // Thumbnails are expected at this 32x24 list size, not the 200x100 picture size.
            var images = new ImageList { ImageSize = new Size(32, 24) };
            var view = new ListView { LargeImageList = images };
            foreach (var name in new[] { "a.jpg", "b.png" })
            {
                string file = Picture(name, name.EndsWith(".png") ? ImageFormat.Png : ImageFormat.Jpeg);
                images.Images.Add(Image.FromFile(file));
                view.Items.Add(file, images.Images.Count - 1);
            }
            string folder = Path.Combine(dir, "album") + Path.DirectorySeparatorChar;
            var album = new cAlbum(images, "index.html", folder, Color.FromArgb(0x12, 0x34, 0x56), Color.FromArgb(0xAB, 0xCD, 0xEF));

            album.GenerateHtmlAlbum(view, "Holiday", "Jane Doe", true, true);

            // No waiting here: IsReady and the originals are checked as soon as GenerateHtmlAlbum
            // returns.
            Assert.True(album.IsReady);
            for (int i = 0; i < 2; i++)
            {
                using (var thumb = Image.FromFile(Path.Combine(folder, "Thumbs", i + ".jpg")))
                    Assert.Equal(new Size(32, 24), thumb.Size);
                // Byte equality, even for b.png stored as 1.jpg, shows originals are copied
                // unchanged.
                Assert.Equal(File.ReadAllBytes(view.Items[i].Text), File.ReadAllBytes(Path.Combine(folder, "Original", i + ".jpg")));
            }
            string html = File.ReadAllText(Path.Combine(folder, "index.html"));
            Assert.Contains("<title>Holiday</title>", html);
            Assert.Contains("content=\"Jane Doe\"", html);
            // 0x12, 0x34, 0x56 becomes #123456; numbering starts at 0, so two items give 0 and 1
            // and no 2.
            Assert.Contains("<body bgcolor=\"#123456\" fgcolor=\"#ABCDEF\">", html);
            Assert.Contains("<a href=\"Original\\1.jpg\" target=\"_blank\"><img src=\"Thumbs\\1.jpg\"></a>", html);
            Assert.DoesNotContain("Original\\2.jpg", html);
        }
    }
}
