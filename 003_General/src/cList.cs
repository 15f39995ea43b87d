/*
 * Writes each ListView item's text to a text file, one line per item, reporting an empty list or
 * any failure in a message box instead of throwing.
 */
using System;
using System.IO;
using System.Windows.Forms;

namespace General
{
    public class cList
    {
        [System.Diagnostics.DebuggerNonUserCode]
        public cList()
        {
        }

        // Export the current file list to a text file
        public void ExportToFile(ListView lview, string filename)
        {
            StreamWriter sw;

            try
            {
                if (lview.Items.Count > 0)
                {
                    // Creates the file or overwrites an existing one; three items give a
                    // three-line file.
                    sw = new StreamWriter(filename);

                    for (int i = 0; i <= lview.Items.Count - 1; i++)
                    {
                        sw.WriteLine(lview.Items[i].Text);       // Get the filename in the listview
                    }

                    sw.Close();
                }
                else
                {
                    // An empty list writes nothing, so no file is created or changed.
                    MessageBox.Show("Nothing to save.", "Empty list", MessageBoxButtons.OK, MessageBoxIcon.Information);
                }
            }
            catch (Exception ex)
            {
                MessageBox.Show(ex.Message, "An error saving file.", MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }
    }
}
