namespace Album
{
    using System.Drawing;
    using System.Windows.Forms;

    /// <summary>
    /// The plain progress dialog that cAlbum shows while an album is written.
    /// </summary>
    public class fProgress : Form
    {
        public fProgress()
        {
            this.Text = "Generating album";
            this.ClientSize = new Size(300, 40);
            this.FormBorderStyle = FormBorderStyle.FixedDialog;
            this.StartPosition = FormStartPosition.CenterParent;
            this.ControlBox = false;
            ProgressBar bar = new ProgressBar();
            bar.Style = ProgressBarStyle.Marquee;
            bar.Dock = DockStyle.Fill;
            this.Controls.Add(bar);
        }
    }
}
