/*
 * Runs ait's command-line Main in-process and checks the files it rewrites or creates and what it
 * prints. Each test uses its own temporary folder, with pictures of one known colour, so sizes and
 * pixels can be checked exactly. The album tests poll for originals because those can appear after
 * Run returns.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Threading;
using Xunit;

namespace Tests
{
    public class AitTests : TestFolder
    {
        /// <summary>
        /// Console.Out is restored in finally, so an exception from Main does not leave later tests
        /// writing into this StringWriter.
        /// </summary>
        private static string Run(params string[] args)
        {
            var output = new StringWriter();
            var console = Console.Out;
            Console.SetOut(output);
            try { ait.mMain.Main(args); }
            finally { Console.SetOut(console); }
            return output.ToString();
        }

        [Fact]
        public void ScaleHalvesTheImageInItsFormat()
        {
            string file = Picture("scale.png", ImageFormat.Png);
            Run("--scale", file, "50");
            using (var img = Image.FromFile(file))
            {
                // 50 percent of 200x100 gives 100x50, and RawFormat shows the file stayed PNG.
                Assert.Equal(new Size(100, 50), img.Size);
                Assert.Equal(ImageFormat.Png, img.RawFormat);
            }
        }

        [Fact]
        public void BorderFramesTheImage()
        {
            string file = Picture("border.png", ImageFormat.Png);
            Run("--border", file, "5", "Blue");
            using (var img = new Bitmap(file))
            {
                // A 5-pixel frame grows 200x100 to 210x110; (0,0) and (209,109) are opposite frame
                // corners, and (5,5) is the first pixel of the picture itself.
                Assert.Equal(new Size(210, 110), img.Size);
                Assert.Equal(Color.Blue.ToArgb(), img.GetPixel(0, 0).ToArgb());
                Assert.Equal(Color.Blue.ToArgb(), img.GetPixel(209, 109).ToArgb());
                Assert.Equal(Color.FromArgb(200, 100, 50).ToArgb(), img.GetPixel(5, 5).ToArgb());
            }
        }

        // SRC holds a.jpg and b.png, listed in that order.
        private string AlbumSource()
        {
            string src = Path.Combine(dir, "src");
            Directory.CreateDirectory(src);
            File.Move(Picture("a.jpg", ImageFormat.Jpeg), Path.Combine(src, "a.jpg"));
            File.Move(Picture("b.png", ImageFormat.Png), Path.Combine(src, "b.png"));
            return src;
        }

        [Fact]
        public void BlackAndWhiteWeighsTheChannelsAndKeepsTransparency()
        {
            string file = Picture("bw.png", ImageFormat.Png);
            // Every pixel starts as R=200 G=100 B=50, so a plain mean would give 116 or 117; the
            // expected 124 shows the channels are weighted unequally.
            Run("--bw", file);
            using (var img = new Bitmap(file))
                Assert.Equal(Color.FromArgb(124, 124, 124).ToArgb(), img.GetPixel(10, 10).ToArgb());

            // A new Bitmap is fully transparent, so alpha 0 after --bw shows alpha is kept.
            string clear = Path.Combine(dir, "clear.png");
            using (var b = new Bitmap(2, 2))
                b.Save(clear, ImageFormat.Png);
            Run("--bw", clear);
            using (var img = new Bitmap(clear))
                Assert.Equal(0, img.GetPixel(0, 0).A);
        }

        [Fact]
        public void ConvertSavesBesideInTheNewFormat()
        {
            string file = Picture("convert.png", ImageFormat.Png);
            Run("--convert", file, "bmp");
            using (var img = Image.FromFile(Path.Combine(dir, "convert.bmp")))
                Assert.Equal(ImageFormat.Bmp, img.RawFormat);
        }

        [Fact]
        public void ConvertToAnUnknownFormatSaysSoAndWritesNothing()
        {
            string file = Picture("unknown.png", ImageFormat.Png);
            string said = Run("--convert", file, "xyz");
            Assert.Contains("xyz: Unsupported image format.", said);
            Assert.False(File.Exists(Path.Combine(dir, "unknown.xyz")));
        }

        [Fact]
        public void AlbumCopiesThumbsAndLinksEveryImage()
        {
            string src = AlbumSource();
            string dest = Path.Combine(dir, "dest");
            Directory.CreateDirectory(dest);
            // The relative path climbs from the test run's working directory to the ait project,
            // and USERHOME points at the copy. No argument gives the title or author checked
            // below, so those checks depend on this configuration.
            File.Copy(Path.Combine("..", "..", "..", "..", "..", "001_ait", "ait.config"), Path.Combine(dir, "ait.config"));
            Environment.SetEnvironmentVariable("USERHOME", dir);

            Run("--album", src, dest);

            for (int i = 1; i <= 2; i++)
            {
                // The originals are copied on a thread of their own.
                string original = Path.Combine(dest, "Original", i + ".jpg");
                // Polls up to 100 times at 50 ms, five seconds in all.
                for (int wait = 0; wait < 100 && !File.Exists(original); wait++)
                    Thread.Sleep(50);
                Assert.True(File.Exists(original));
                using (var thumb = Image.FromFile(Path.Combine(dest, "Thumbs", i + ".jpg")))
                    Assert.Equal(128, thumb.Width);
            }
            string html = File.ReadAllText(Path.Combine(dest, "index.html"));
            Assert.Contains("<title>Holiday 2026</title>", html);
            Assert.Contains("content=\"Jane Doe\"", html);
            // ait numbers from 1, so two sources give 1.jpg and 2.jpg and no 3.jpg; links use
            // backslashes on every platform.
            Assert.Contains("<a href=\"Original\\2.jpg\"><img src=\"Thumbs\\2.jpg\"></a>", html);
            Assert.DoesNotContain("Original\\3.jpg", html);
            Assert.Contains("Album generation time", html);
            Assert.Contains("Album generated with", html);
        }

        [Fact]
        public void AlbumOutlivesAnOriginalThatCannotBeCopied()
        {
            string src = AlbumSource();
            string dest = Path.Combine(dir, "dest");
            string first = Path.Combine(dest, "Original", "1.jpg");
            // Another program holds b.png with no sharing, so the copy thread fails on it.
            using (new FileStream(Path.Combine(src, "b.png"), FileMode.Open, FileAccess.Read, FileShare.None))
            {
                Run("--album", src, dest);
                for (int wait = 0; wait < 100 && !File.Exists(first); wait++)
                    Thread.Sleep(50);
                // After the first copy shows, the extra half second lets the thread reach b.png
                // while the lock still holds.
                Thread.Sleep(500);
            }
            Assert.True(File.Exists(first));
            Assert.False(File.Exists(Path.Combine(dest, "Original", "2.jpg")));
        }

        [Fact]
        public void HelpIsPrintedWithNoArgumentAndAfterAMissingOne()
        {
            // No arguments prints only usage; a switch missing its file prints an error before the
            // usage.
            Assert.Contains("Usage:", Run());
            string said = Run("--bw");
            Assert.Contains("Error: ", said);
            Assert.Contains("Usage:", said);
        }
    }
}
