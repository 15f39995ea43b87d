/*
 * Switches a form between borderless maximized full view and a normal sizable window, collapsing
 * or restoring a split container's second panel to match.
 */
using System.Windows.Forms;

namespace General
{
    public class cView
    {
        private Form _mainForm;

        public cView(Form f)
        {
            // Only this form is changed; the split container comes with each call.
            _mainForm = f;
        }

        public void FullView(bool status, SplitContainer p)
        {
            if (status)
            {
                _mainForm.WindowState = FormWindowState.Maximized;
                _mainForm.FormBorderStyle = FormBorderStyle.None;
                p.Panel2Collapsed = true;
            }
            else
            {
                _mainForm.WindowState = FormWindowState.Normal;
                _mainForm.FormBorderStyle = FormBorderStyle.Sizable;
                p.Panel2Collapsed = false;
            }
        }
    }
}
