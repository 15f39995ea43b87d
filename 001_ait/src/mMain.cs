/*
 * Entry point: reads the first argument as an action and passes the rest to cSize, cBorder, cBW,
 * cAlbum with cSettings, or cConvert. Missing or unknown actions print the usage text. Any
 * exception that escapes, such as a missing argument or an unreadable file in a constructor, is
 * printed and followed by the usage text.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;

namespace ait
{
    internal sealed class mMain
    {
        private static void Help()
        {
            var h = new cHelp();
            h.Print();
        }

        [STAThread]
        public static void Main(string[] args)
    {
        // With no arguments, the usage is printed and Main returns before any class is created.
        if (args.Length==0)
        {
            Help();
            return;
        }
        string filename;
        cSize s;
        cBorder b;
        cBW bw;
        cAlbum al;
        cSettings aitSettings;
        cConvert cnv;
            try
            {
                // Matching is case-sensitive, so "--Scale" falls to the default and prints help.
                var action = args[0];
                switch (action)
                {
                    case "--scale":
                        {
                            filename = args[1];
                            s = new cSize(filename);
                            // Conversions.ToInteger throws on non-numeric text, which the outer
                            // catch reports along with the help.
                            s.Scale(Conversions.ToInteger(args[2]));
                            break;
                        }

                    case "--border":
                        {
                            filename = args[1];
                            b = new cBorder(filename);
                            b.Make(Conversions.ToInteger(args[2]), args[3]);
                            break;
                        }

                    case "--bw":
                        {
                            filename = args[1];
                            bw = new cBW(filename);
                            bw.Make();
                            break;
                        }

                    case "--album":
                        {
                            filename = args[1];
                            // Settings load before the album scan; the page is always named
                            // index.html and written into the destination folder args[2].
                            aitSettings = new cSettings();
                            al = new cAlbum("index.html", filename, args[2]);
                            al.GenerateHtmlAlbum(aitSettings.AlbumName, aitSettings.Author, aitSettings.ShowBranding, aitSettings.AddDate);
                            break;
                        }

                    case "--help":
                        {
                            Help();
                            break;
                        }

                    case "--convert":
                        {
                            filename = args[1];
                            // args[2] is the bare format name, such as png, not a full destination
                            // path.
                            cnv = new cConvert(filename, args[2]);
                            cnv.Convert();
                            break;
                        }

                    default:
                        {
                            Help();
                            break;
                        }
                }
            }
            catch (Exception ex)
            {
                Console.WriteLine("\r\nError: " + ex.Message);
                Help();
            }
        }

    }
}
