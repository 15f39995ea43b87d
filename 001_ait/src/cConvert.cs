/*
 * Saves an image beside the original under a new format and extension. The constructor loads the
 * file and maps a format name to an ImageFormat. Convert then saves to the same path, with the
 * extension replaced by the name exactly as given. Any failure in Convert prints one fixed
 * message; the exception detail is dropped.
 */
using Microsoft.VisualBasic;
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;

namespace ait
{
    public class cConvert
    {
        /// <summary>
        /// Loaded once in the constructor and reused by Convert without reloading.
        /// </summary>
        private Image _image;
        private ImageFormat _imgformat;
        private string _imagefilename;
        /// <summary>
        /// The name as typed is also the new extension, so "JPG" turns photo.png into photo.JPG.
        /// </summary>
        private string _imgformatasstring;
        public cConvert(string ImageFileName, string imgFormat)
        {
            _imagefilename = ImageFileName;
            _image = Image.FromFile(ImageFileName);
            _imgformatasstring = imgFormat;
            {
                // Matching is case-sensitive and only the listed spellings are accepted, so forms
                // like "pNg" fall to the default.
                switch (imgFormat)
                {
                    case "png":
                    case "Png":
                    case "PNG":
                        {
                            _imgformat = ImageFormat.Png;
                            break;
                        }

                    case "jpg":
                    case "Jpeg":
                    case "Jpg":
                    case "jpeg":
                    case "JPEG":
                    case "JPG":
                        {
                            _imgformat = ImageFormat.Jpeg;
                            break;
                        }

                    case "bmp":
                    case "Bmp":
                    case "BMP":
                        {
                            _imgformat = ImageFormat.Bmp;
                            break;
                        }

                    case "tiff":
                    case "Tiff":
                    case "Tif":
                    case "tif":
                    case "TIFF":
                    case "TIF":
                        {
                            _imgformat = ImageFormat.Tiff;
                            break;
                        }

                    case "gif":
                    case "Gif":
                    case "GIF":
                        {
                            _imgformat = ImageFormat.Gif;
                            break;
                        }

                    case "emf":
                    case "Emf":
                    case "EMF":
                        {
                            _imgformat = ImageFormat.Emf;
                            break;
                        }

                    case "wmf":
                    case "Wmf":
                    case "WMF":
                        {
                            _imgformat = ImageFormat.Wmf;
                            break;
                        }

                    // Leaves _imgformat null; construction still succeeds, and the failure only
                    // appears when Convert calls Save.
                    default:
                        {
                            Console.WriteLine(imgFormat + ": Unsupported image format.");
                            break;
                        }
                }
            }
        }

        public void Convert()
        {
            try
            {
                // Path.ChangeExtension supplies the dot itself: photo.png with "jpg" becomes
                // photo.jpg.
                var newFilename = Path.ChangeExtension(_imagefilename, _imgformatasstring);
                _image.Save(newFilename, _imgformat);
                Console.WriteLine(newFilename + " saved ok.");
            }
            catch (Exception)
            {
                Console.WriteLine("Error when trying to convert image.");
            }
        }
    }
}
