using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Windows.Forms;

namespace Tests
{
    /// <summary>
    /// Each test gets a folder of its own, pictures made in it, and a way to close message boxes.
    /// </summary>
    public abstract class TestFolder
    {
        protected readonly string dir = Path.Combine(Path.GetTempPath(), "tests-" + Guid.NewGuid().ToString("N"));

        protected TestFolder()
        {
            Directory.CreateDirectory(dir);
        }

        // A 200x100 picture of one colour, R=200 G=100 B=50.
        protected string Picture(string name, ImageFormat format)
        {
            string file = Path.Combine(dir, name);
            using (var b = new Bitmap(200, 100))
            {
                using (var g = Graphics.FromImage(b))
                    g.Clear(Color.FromArgb(200, 100, 50));
                b.Save(file, format);
            }
            return file;
        }

        // Closes every message box the call shows, as a user would.
        protected static Timer MessageBoxCloser()
        {
            var closer = new Timer { Interval = 100 };
            closer.Tick += (s, e) =>
            {
                foreach (Form open in Application.OpenForms.Cast<Form>().ToList())
                    open.Close();
            };
            closer.Start();
            return closer;
        }
    }
}
