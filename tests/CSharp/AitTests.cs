using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using Xunit;

namespace Tests
{
    public class AitTests
    {
        [Fact]
        public void ScaleHalvesTheImage()
        {
            string file = Path.Combine(Path.GetTempPath(), "scale.png");
            new Bitmap(200, 100).Save(file, ImageFormat.Png);
            ait.mMain.Main(new[] { "--scale", file, "50" });
            using (var img = Image.FromFile(file))
                Assert.Equal(new Size(100, 50), img.Size);
        }
    }
}
