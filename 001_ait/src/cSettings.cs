/*
 * Loads album settings once, at construction, from ait.config in the folder named by the USERHOME
 * environment variable. Any read or parse error is printed. Fields not yet set keep their
 * defaults: null strings and false flags.
 */
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using System;
using System.IO;

namespace ait
{
    public class cSettings
    {
        private string _albumname;
        private string _author;
        private bool _addDate;
        private bool _showBranding;
        public cSettings()
        {
            ReadSettings();
        }

        private void ReadSettings()
        {
            // If USERHOME is unset, null concatenates as empty and the path becomes \ait.config at
            // the current drive's root.
            string settingsFile = Environment.GetEnvironmentVariable("USERHOME");
            settingsFile = settingsFile + @"\ait.config";
            try
            {
                var sr = new StreamReader(settingsFile);
                // Each key check reads a fresh line whether or not it matches, and a value line is
                // read only after a match. The file must therefore list Author, AlbumName, AddDate
                // and ShowBranding in that order, each followed by its value line.
                while (sr.Peek() != -1)
                {
                    if (sr.ReadLine().StartsWith("Author:"))
                    {
                        _author = sr.ReadLine();
                    }

                    if (sr.ReadLine().StartsWith("AlbumName:"))
                    {
                        _albumname = sr.ReadLine();
                    }

                    if (sr.ReadLine().StartsWith("AddDate:"))
                    {
                        // Conversions.ToBoolean accepts text such as "True" or a number such as
                        // "1", both giving true; other text throws into the catch.
                        _addDate = Conversions.ToBoolean(sr.ReadLine());
                    }

                    if (sr.ReadLine().StartsWith("ShowBranding:"))
                    {
                        _showBranding = Conversions.ToBoolean(sr.ReadLine());
                    }
                }

                sr.Close();
            }
            catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
        }

        public string AlbumName
        {
            get
            {
                return _albumname;
            }
        }

        public string Author
        {
            get
            {
                return _author;
            }
        }

        public bool AddDate
        {
            get
            {
                return _addDate;
            }
        }

        public bool ShowBranding
        {
            get
            {
                return _showBranding;
            }
        }
    }
}
