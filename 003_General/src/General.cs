/*
 * Keeps three window-closing flags as static fields behind plain properties, shared by every
 * caller in the process; each starts false.
 */
namespace General
{
    public sealed class General
    {
        /// <summary>
        /// Independent of the two flags below; setting one never changes another.
        /// </summary>
        private static bool _SaveWindowOnClose;
        private static bool _SizeOnClose;
        private static bool _LocationOnClose;

        public static bool SaveLocationAndSizeOnClose
        {
            get { return _SaveWindowOnClose; }
            set { _SaveWindowOnClose = value; }
        }
        public static bool SaveSizeOnClose
        {
            get { return _SizeOnClose; }
            set { _SizeOnClose = value; }
        }
        public static bool SaveLocationOnClose
        {
            get { return _LocationOnClose; }
            set { _LocationOnClose = value; }
        }
    }
}
