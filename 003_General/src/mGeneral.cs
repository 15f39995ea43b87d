/*
 * Holds process-wide editing state in static fields behind pass-through properties: modified and
 * browse-mode flags, a window flag, and an undo string and image, starting false or null.
 */
using System.Drawing;

namespace General
{
    public sealed class mGeneral
    {
        private static bool _IsModified;
        /// <summary>
        /// Separate from General.SaveLocationAndSizeOnClose; nothing here keeps the two in step.
        /// </summary>
        private static bool _SaveLocationAndSizeOnClose;

        private static bool _IsBrowseMode;
        private static string _UndoImage;
        /// <summary>
        /// Holds the image reference as given, so disposing it elsewhere affects this value too.
        /// </summary>
        private static Image _UndoMemoryImage;

        public static bool SaveLocationAndSizeOnClose
        {
            get { return _SaveLocationAndSizeOnClose; }
            set { _SaveLocationAndSizeOnClose = value; }
        }
        public static bool NeedSaving
        {
            get { return _IsModified; }
            set { _IsModified = value; }
        }
        public static bool IsBrowseMode
        {
            get { return _IsBrowseMode; }
            set { _IsBrowseMode = value; }
        }
        public static string UndoImage
        {
            get { return _UndoImage; }
            set { _UndoImage = value; }
        }
        public static Image UndoMemoryImage
        {
            get { return _UndoMemoryImage; }
            set { _UndoMemoryImage = value; }
        }
    }
}
