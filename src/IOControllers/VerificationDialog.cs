using System.Windows.Forms;

namespace SunFlower.IOControllers
{
    /// <summary>
    /// Built by Form1 with the other dialogs; nothing opens it yet.
    /// </summary>
    public class VerificationDialog : Form
    {
        public VerificationDialog(PortManager portManager)
        {
        }
    }
}
