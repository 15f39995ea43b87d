/*
 * Builds an HTML photo album from a source folder. The constructor adds a trailing backslash to
 * both paths and takes the image list from cDir. GenerateHtmlAlbum creates Thumbs and Original
 * folders under the destination and starts a thread that copies the originals. Meanwhile it writes
 * 128-pixel-wide thumbnails from cThumbs, then an index page linking each numbered thumbnail to
 * its numbered original. Files are renamed by their 1-based position in the list, so Thumbs\3.jpg
 * and Original\3.jpg come from the same source. Copies get a .jpg extension whatever the source
 * type.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.IO;
using System.Threading;

namespace ait
{
    public class cAlbum
    {
        private string _AlbumFileName;
        private string _AlbumPath;
        private string _AlbumDir;
        /// <summary>
        /// Full source paths, indexed from 1 as the Visual Basic Collection requires.
        /// </summary>
        private Collection _ImageCollectionOfFilenames;
        /// <summary>
        /// Taken from cDir at construction; the HTML loop uses it, while the copy and thumbnail
        /// loops use the collection's own Count.
        /// </summary>
        private int _ImageCount;
        public cAlbum(string AlbumFileName, string AlbumPath, string AlbumDir)
        {
            _ImageCollectionOfFilenames = new Collection();
            _AlbumFileName = AlbumFileName;
            // Both paths end in a backslash so folder and file names can be appended directly,
            // e.g. C:\in becomes C:\in\.
            if (AlbumPath.EndsWith(@"\"))
            {
                _AlbumPath = AlbumPath;
            }
            else
            {
                _AlbumPath = AlbumPath + @"\";
            }

            if (AlbumDir.EndsWith(@"\"))
            {
                _AlbumDir = AlbumDir;
            }
            else
            {
                _AlbumDir = AlbumDir + @"\";
            }
            // cDir scans the top folder and its direct subfolders; its indexer is 1-based,
            // matching this loop.
            cDir InDir = new cDir(_AlbumPath);
            _ImageCount = InDir.ImageFileCount;
            for (int i = 1; i <= InDir.ImageFileCount; i++)
                _ImageCollectionOfFilenames.Add(InDir[i]);
        }

        /// <summary>
        /// Runs on the thread started by GenerateHtmlAlbum and overwrites existing copies. An
        /// exception stops copying at that image and only prints its message.
        /// </summary>
        private void CopyOriginalImages()
        {
            try
            {
                for (int i = 1; i <= _ImageCollectionOfFilenames.Count; i++)
                    File.Copy(Conversions.ToString(_ImageCollectionOfFilenames[i]), _AlbumDir + @"Original\" + i.ToString() + ".jpg", true);
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
        }

        public void GenerateHtmlAlbum(string title, string author, bool branding, bool AddDate)
        {
            try
            {
                // Both output folders must exist before the copy thread and the thumbnail loop
                // write into them.
                if (!Directory.Exists(_AlbumDir + @"Thumbs"))
                    Directory.CreateDirectory(_AlbumDir + @"Thumbs");
                if (!Directory.Exists(_AlbumDir + @"Original"))
                    Directory.CreateDirectory(_AlbumDir + @"Original");
                Console.WriteLine("Copying original Images.");
                cThumbs Thumbs = new cThumbs(_AlbumPath);
                // Copying runs alongside thumbnail generation; nothing in this method waits for
                // the thread to finish.
                var copyThread = new Thread(CopyOriginalImages);
                copyThread.Start();
                Console.WriteLine("Generating thumbnails. Please wait.");
                int i;
                for (i = 1; i <= _ImageCollectionOfFilenames.Count; i++)
                {
                    var img = Thumbs.GenerateThumb(Conversions.ToString(_ImageCollectionOfFilenames[i]));
                    // Backslashes are swapped for the platform separator so the save path also
                    // works where backslash is not a separator.
                    img.Save((_AlbumDir + @"Thumbs\" + i.ToString() + ".jpg").Replace('\\', Path.DirectorySeparatorChar));
                    // Each thumbnail is disposed right after saving, so bitmaps do not accumulate
                    // across a large folder.
                    img.Dispose();
                }

                Console.WriteLine("Writing html.");
                // The page goes straight into the destination folder, replacing any earlier file
                // of that name.
                var xw = new StreamWriter(_AlbumDir + _AlbumFileName);
                xw.Write("\r\n<html>\r\n<head>\r\n<meta name=\"AUTHOR\" content=\"" + author + "\">\r\n<title>" + title + "</title>\r\n</head>\r\n<body>\r\n");
                xw.Write("<center>\r\n");
                xw.Write("<h1>" + title + "</h1>\r\n");
                string IMGUrl;
                string THUMBUrl;
                for (i = 1; i <= _ImageCount; i++)
                {
                    // Links are relative, so the page only works beside its Thumbs and Original
                    // folders; the escaped backslash yields Thumbs\1.jpg in the HTML.
                    THUMBUrl = "\"Thumbs\\" + i.ToString() + ".jpg\"";
                    IMGUrl = "\"Original\\" + i.ToString() + ".jpg\"";
                    xw.Write("<a href=" + IMGUrl + "><img src=" + THUMBUrl + "></a>\r\n");
                }

                xw.Write("</center>\r\n");
                if (AddDate)
                {
                    // The timestamp uses the current culture's default date and time format.
                    xw.Write("<p>Album generation time: " + DateTime.Now.ToString() + "<br>\r\n");
                }

                if (branding)
                {
                    xw.Write("<b>Album generated with</b>" + "<a href=\"http://imagetool.example/aiv.html\"> aittool</a></p>\r\n");
                }

                xw.Write("</body>\r\n</html>\r\n");
                xw.Close();
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
        }

        public int ImageCount
        {
            get
            {
                return _ImageCount;
            }
        }

        public string AlbumFileName
        {
            get
            {
                return _AlbumFileName;
            }
        }

        /// <summary>
        /// Returns the source folder with its trailing backslash, not the destination folder.
        /// </summary>
        public string AlbumPathName
        {
            get
            {
                return _AlbumPath;
            }
        }
    }
}
