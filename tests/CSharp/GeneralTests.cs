/*
 * Calls cImage, cList and cView directly on controls made in the test, with no form shown, and
 * checks thumbnail size, clipboard contents, list export and full-view switching.
 */
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using General;
using Xunit;

namespace Tests
{
    public class GeneralTests : TestFolder
    {
        [Fact]
        public void ThumbnailTakesTheListImageSize()
        {
            var list = new ImageList { ImageSize = new Size(64, 48) };
            Image thumb = new cImage().GenerateThumbnail(Picture("thumb.png", ImageFormat.Png), list);
            // The 200x100 picture comes back at exactly 64x48, the list's size, without keeping
            // its 2:1 shape.
            Assert.Equal(new Size(64, 48), thumb.Size);
        }

        [Fact]
        public void CopyPutsTheBoxImageOnTheClipboard()
        {
            Clipboard.Clear();
            var box = new PictureBox { Image = Image.FromFile(Picture("copy.png", ImageFormat.Png)) };
            new cImage().CopyToClipboard(box);
            // Mono's clipboard tells that it holds an image, but hands none back to the same process.
            Assert.True(Clipboard.ContainsImage());
        }

        [Fact]
        public void ExportWritesEachItemTextOnItsLine()
        {
            var view = new ListView();
            view.Items.Add("b.jpg");
            view.Items.Add("a.png");
            view.Items.Add("c.gif");
            string file = Path.Combine(dir, "list.txt");
            new cList().ExportToFile(view, file);
            // Lines keep insertion order b, a, c, not sorted order.
            Assert.Equal(new[] { "b.jpg", "a.png", "c.gif" }, File.ReadAllLines(file));
        }

        [Fact]
        public void ExportOfAnEmptyListWritesNoFile()
        {
            string file = Path.Combine(dir, "empty.txt");
            // The closer dismisses any message box the export opens, whose modal loop lets the
            // timer tick; leaving the using disposes the timer.
            using (MessageBoxCloser())
                new cList().ExportToFile(new ListView(), file);
            Assert.False(File.Exists(file));
        }

        [Fact]
        public void FullViewHidesBorderAndPanel2AndBringsThemBack()
        {
            var form = new Form();
            var split = new SplitContainer();
            form.Controls.Add(split);
            var view = new cView(form);

            view.FullView(true, split);
            Assert.Equal(FormBorderStyle.None, form.FormBorderStyle);
            Assert.True(split.Panel2Collapsed);

            // Switching full view off must bring back Sizable, the Form default, and show Panel2
            // again.
            view.FullView(false, split);
            Assert.Equal(FormBorderStyle.Sizable, form.FormBorderStyle);
            Assert.False(split.Panel2Collapsed);
        }
    }
}
