/*
 * Builds a static HTML photo album on disk from the images of an ImageList. The constructor takes
 * the images, output folder, file name and colours. GenerateHtmlAlbum then saves each image as a
 * JPEG thumbnail under Thumbs, copies the source files named by the ListView items into Original,
 * and writes an HTML page that links each thumbnail to its original through a shared index.
 * IsReady reports whether that whole sequence finished, and the ListView items must be in the same
 * order as the images.
 */
namespace Album
{
    using System;
    using System.Collections.ObjectModel;
    using System.Drawing;
    using System.Drawing.Imaging;
    using System.IO;
    using System.Runtime.CompilerServices;
    using System.Windows.Forms;

    public class cAlbum
    {
        private string _AlbumFileName;
        /// <summary>
        /// Joined to folder and file names with no separator added, so it must end in one:
        /// "C:\out\" gives "C:\out\Thumbs", while "C:\out" would give "C:\outThumbs".
        /// </summary>
        private string _AlbumPath;
        private Collection<Image> _ImageCollection;
        private int _ImageCount;
        private bool _Ready;
        private Color _bgcolor;
        private Color _fgcolor;
        private Microsoft.VisualBasic.Collection _imgCollectionOfFilenames;

        /// <summary>
        /// Images are added in list order, so position i here is the i used for the thumbnail,
        /// original and link names.
        /// </summary>
        public cAlbum(ImageList Imglist, string AlbumFileName, string AlbumPath, Color bg, Color fg)
        {
            this._ImageCollection = new Collection<Image>();
            this._AlbumFileName = AlbumFileName;
            this._AlbumPath = AlbumPath;
            // Fixed at construction and not updated afterwards.
            this._ImageCount = Imglist.Images.Count;
            this._bgcolor = bg;
            this._fgcolor = fg;
            // With an empty list the loop adds nothing and the album has no images.
            for (int i = 0; i < this._ImageCount; i++)
            {
                this._ImageCollection.Add(Imglist.Images[i]);
            }
        }

        private void ShowProgress()
        {
            fProgress progress = new fProgress();
            progress.ShowDialog();
        }

        public void GenerateHtmlAlbum(ListView lview, string title, string author, bool branding, bool AddDate)
        {
            checked
            {
                try
                {
                    // ColorTranslator.ToHtml gives known colours by name and others as hex; for
                    // example, Color.FromArgb(255, 0, 0) becomes "#FF0000".
                    string bgHtml = ColorTranslator.ToHtml(this._bgcolor);
                    string fgHtml = ColorTranslator.ToHtml(this._fgcolor);
                    // Each folder is created only when it is missing, so running again reuses it
                    // and overwrites the numbered files inside.
                    if (!Directory.Exists(this._AlbumPath + @"Thumbs"))
                    {
                        Directory.CreateDirectory(this._AlbumPath + @"Thumbs");
                    }
                    if (!Directory.Exists(this._AlbumPath + @"Original"))
                    {
                        Directory.CreateDirectory(this._AlbumPath + @"Original");
                    }
                    for (int i = 0; i < this._ImageCollection.Count; i++)
                    {
                        // Files are named by index, so image 2 becomes Thumbs\2.jpg; Replace turns
                        // every backslash, the album path's included, into the platform separator.
                        this._ImageCollection[i].Save((this._AlbumPath + @"Thumbs\" + i.ToString() + ".jpg").Replace('\\', Path.DirectorySeparatorChar), ImageFormat.Jpeg);
                    }
                    for (int j = 0; j < this._ImageCollection.Count; j++)
                    {
                        // Item j's text is taken as a source file path and copied with overwrite.
                        // If the list has fewer items than there are images, Items[j] throws and
                        // generation stops in the catch below.
                        File.Copy(lview.Items[j].Text, this._AlbumPath + @"Original\" + j.ToString() + ".jpg", true);
                    }
                    StreamWriter writer = new StreamWriter(this._AlbumPath + this._AlbumFileName);
                    writer.Write("\r\n<html>\r\n<head>\r\n<meta name=\"AUTHOR\" content=\"" + author + "\">\r\n<title>" + title + "</title>\r\n</head>\r\n<body bgcolor=\"" + bgHtml + "\" fgcolor=\"" + fgHtml + "\">\r\n");
                    writer.Write("<center>\r\n");
                    writer.Write("<font color=" + fgHtml + ">\r\n");
                    writer.Write("<h1>" + title + "</h1>\r\n");
                    for (int k = 0; k < this._ImageCollection.Count; k++)
                    {
                        // Relative links with backslashes match the folder names above, so the
                        // page only resolves while it sits in the album path beside Thumbs and
                        // Original.
                        string thumbSrc = "\"Thumbs\\" + k.ToString() + ".jpg\"";
                        string originalHref = "\"Original\\" + k.ToString() + ".jpg\"";
                        writer.Write("<a href=" + originalHref + " target=\"_blank\"><img src=" + thumbSrc + "></a>\r\n");
                    }
                    writer.Write("</center>\r\n");
                    if (AddDate)
                    {
                        writer.Write("<p>Album generation time: " + DateTime.Now.ToString() + "</p>\r\n");
                    }
                    if (branding)
                    {
                        writer.Write("<b>Album generated with AIV - An Image Viewer</b>\r\n");
                    }
                    writer.Write("</font>");
                    writer.Write("</body>\r\n</html>\r\n");
                    writer.Close();
                    // Set only after the writer is closed, so true means every image and the page
                    // were written.
                    this._Ready = true;
                }
                catch (Exception)
                {
                    // Any exception from the album steps stops generation here, so the caller
                    // sees no error and IsReady stays false.
                }
            }
        }

        public int ImageCount
        {
            get
            {
                return this._ImageCount;
            }
        }

        public string AlbumFileName
        {
            get
            {
                return this._AlbumFileName;
            }
        }

        /// <summary>
        /// Other .NET languages see this indexer as ImageByIndex; an index outside 0 to Count-1
        /// throws from the collection.
        /// </summary>
        [IndexerName("ImageByIndex")]
        public Image this[int index]
        {
            get
            {
                return this._ImageCollection[index];
            }
        }

        public string AlbumPathName
        {
            get
            {
                return this._AlbumPath;
            }
        }

        public bool IsReady
        {
            get
            {
                return this._Ready;
            }
        }
    }
}
