/*
 * Collects the full paths of image files in a folder and in each of its direct subfolders, but not
 * deeper. For each folder it adds jpg, png, bmp, gif and jpeg matches in that order. The list is
 * therefore grouped by folder and extension rather than sorted as a whole. The count is fixed at
 * construction, and the Img indexer reads the 1-based collection.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.IO;

namespace ait
{
    public class cDir
    {
        private string _albumpath;
        private int _imgcount;
        private Collection _imageCollection;
        /// <summary>
        /// A missing folder makes GetFiles throw; nothing here catches it, so the caller's handler
        /// reports it.
        /// </summary>
        public cDir(string Path)
        {
            _imageCollection = new Collection();
            _albumpath = Path;
            var top = new DirectoryInfo(Path);
            Console.WriteLine("Collecting images.");
            foreach (FileInfo fi in top.GetFiles("*.jpg"))
            {
                _imageCollection.Add(fi.FullName);
            }

            foreach (FileInfo fi in top.GetFiles("*.png"))
            {
                _imageCollection.Add(fi.FullName);
            }

            foreach (FileInfo fi in top.GetFiles("*.bmp"))
            {
                _imageCollection.Add(fi.FullName);
            }

            foreach (FileInfo fi in top.GetFiles("*.gif"))
            {
                _imageCollection.Add(fi.FullName);
            }

            foreach (FileInfo fi in top.GetFiles("*.jpeg"))
            {
                _imageCollection.Add(fi.FullName);
            }

            // Subfolders use the same five patterns, and their files come after all top-level
            // files.
            foreach (DirectoryInfo di in top.GetDirectories("*"))
            {
                foreach (FileInfo fi in di.GetFiles("*.jpg"))
                {
                    _imageCollection.Add(fi.FullName);
                }

                foreach (FileInfo fi in di.GetFiles("*.png"))
                {
                    _imageCollection.Add(fi.FullName);
                }

                foreach (FileInfo fi in di.GetFiles("*.bmp"))
                {
                    _imageCollection.Add(fi.FullName);
                }

                foreach (FileInfo fi in di.GetFiles("*.gif"))
                {
                    _imageCollection.Add(fi.FullName);
                }

                foreach (FileInfo fi in di.GetFiles("*.jpeg"))
                {
                    _imageCollection.Add(fi.FullName);
                }
            }

            // Cached once; ImageFileCount does not follow later changes to the folder.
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
        /// IndexerName exposes this indexer as Img to other .NET languages. Valid indices run from
        /// 1 to ImageFileCount, and 0 throws from the Collection.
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
