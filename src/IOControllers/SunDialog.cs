using System.Windows.Forms;

namespace SunFlower.IOControllers
{
    /// <summary>
    /// Built by Form1 with the other dialogs; nothing opens it yet.
    /// </summary>
    public class SunDialog : Form
    {
        public SunDialog(PortManager portManager)
        {
        }
    }
}
