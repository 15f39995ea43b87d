using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;

namespace Example
{
    /// <summary>
    /// Example of the three libraries: Example.exe IMAGE FOLDER writes a grey copy, a file list and
    /// an HTML album of IMAGE into FOLDER, as a viewer would with its picture box and list view.
    /// </summary>
    internal static class Program
    {
        [STAThread]
        private static void Main(string[] args)
        {
            string image = args[0];
            string folder = Path.GetFullPath(args[1]) + Path.DirectorySeparatorChar;
            Directory.CreateDirectory(folder);

            var box = new PictureBox { Image = Image.FromFile(image) };
            var images = new ImageList { ImageSize = new Size(128, 96) };
            var view = new ListView { LargeImageList = images };
            images.Images.Add(new General.cImage().GenerateThumbnail(image, images));
            view.Items.Add(image, 0);

            var aiv = new AIV.cGeneral();
            aiv.BW(box);
            aiv.SaveImage(box, folder + "grey.png", ImageFormat.Png);
            new General.cList().ExportToFile(view, folder + "list.txt");
            new Album.cAlbum(images, "index.html", folder, Color.White, Color.Black)
                .GenerateHtmlAlbum(view, "Example album", Environment.UserName, true, true);

            foreach (string file in Directory.GetFiles(folder, "*", SearchOption.AllDirectories))
                Console.WriteLine(file);
        }
    }
}
