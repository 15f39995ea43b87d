using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.IO;

namespace ait
{
    /// <summary>
    /// Lists image files in a folder and its immediate subfolders, one level deep.
    /// </summary>
    public class cDir
    {
        private string _albumpath;
        private int _imgcount;
        private Collection _imageCollection;
        public cDir(string Path)
        {
            _imageCollection = new Collection();
            _albumpath = Path;
            FileInfo fi;
            DirectoryInfo di;
            var top = new DirectoryInfo(Path);
            di = new DirectoryInfo(Path);
            var thumbs = new cThumbs(_albumpath);
            Console.WriteLine("Collecting images.");
            // The order is grouped by extension, then by folder, and album numbering follows it.
            foreach (FileInfo _fi1 in di.GetFiles("*.jpg"))
            {
                fi = _fi1;
                _imageCollection.Add(fi.FullName);
            }

            foreach (FileInfo _fi2 in di.GetFiles("*.png"))
            {
                fi = _fi2;
                _imageCollection.Add(fi.FullName);
            }

            foreach (FileInfo _fi3 in di.GetFiles("*.bmp"))
            {
                fi = _fi3;
                _imageCollection.Add(fi.FullName);
            }

            foreach (FileInfo _fi4 in di.GetFiles("*.gif"))
            {
                fi = _fi4;
                _imageCollection.Add(fi.FullName);
            }

            // On Windows, "*.jpg" can also match .jpeg through short names, so a file may be
            // listed twice.
            foreach (FileInfo _fi5 in di.GetFiles("*.jpeg"))
            {
                fi = _fi5;
                _imageCollection.Add(fi.FullName);
            }

            foreach (DirectoryInfo _di in top.GetDirectories("*"))
            {
                di = _di;
                foreach (FileInfo _fi1 in di.GetFiles("*.jpg"))
                {
                    fi = _fi1;
                    _imageCollection.Add(fi.FullName);
                }

                foreach (FileInfo _fi2 in di.GetFiles("*.png"))
                {
                    fi = _fi2;
                    _imageCollection.Add(fi.FullName);
                }

                foreach (FileInfo _fi3 in di.GetFiles("*.bmp"))
                {
                    fi = _fi3;
                    _imageCollection.Add(fi.FullName);
                }

                foreach (FileInfo _fi4 in di.GetFiles("*.gif"))
                {
                    fi = _fi4;
                    _imageCollection.Add(fi.FullName);
                }

                foreach (FileInfo _fi5 in di.GetFiles("*.jpeg"))
                {
                    fi = _fi5;
                    _imageCollection.Add(fi.FullName);
                }
            }

            _imgcount = _imageCollection.Count;
        }

        public int ImageFileCount
        {
            get
            {
                return _imgcount;
            }
        }

        /// <summary>
        /// The index is 1-based, following the Visual Basic Collection.
        /// </summary>
        [System.Runtime.CompilerServices.IndexerName("Img")]
        public string this[int i]
        {
            get
            {
                return  Conversions.ToString(_imageCollection[i]);
            }
        }

        public string ImagePath
        {
            get
            {
                return _albumpath;
            }
        }
    }
}
