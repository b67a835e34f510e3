/*
 * Main window of a sun-tracking controller. On load it asks for a serial port, creates a
 * PortManager, subscribes to its receive and status events, and requests astronomical position,
 * coordinates and time. Replies come back through OnRecept, which routes each block type to its
 * label on the UI thread, while OnStatus mirrors status text in the status strip. Menu handlers
 * open dialogs that share the same PortManager and send set, recalibrate or refresh commands,
 * resetting the affected labels to "N/A" until new data arrives. Closing the form unsubscribes
 * from the events and disposes the port manager.
 */
using System;
using System.Windows.Forms;
using SunFlower.IOParameters;
using SunFlower.IOControllers;

namespace SunFlower
{
    public partial class Form1 : Form
    {
        /// <summary>
        /// Stays null unless the port dialog returns OK in Form1_Load. The menu handlers use it
        /// without a null check, so they rely on a successful load.
        /// </summary>
        PortManager portManager;
        PortDialog PortDlg;
        TimeDialog SetGMTDlg;
        CoordinateDialog SetCrdDlg;
        PositionDialog SetPosDlg;
        VerificationDialog VerificationDlg;
        BootDialog BootDlg;
        SunDialog SunDlg;

        string version = "2.9";

        /// <summary>
        /// Конструктор формы
        /// </summary>
        public Form1()
        {
            InitializeComponent();
        }
        /// <summary>
        /// Обработчик события - при загрузке формы
        /// </summary>
        /// <param name="sender"></param>
        /// <param name="e"></param>
        private void Form1_Load(object sender, EventArgs e)
        {
            try
            {
                PortDlg = new PortDialog();
                if (PortDlg.ShowDialog() == DialogResult.OK)
                {
                    portManager = new PortManager();
                    portManager.SetPort(PortDlg.PortName, PortDlg.PortSpeed);
                    portManager.ActionRecept += new EventHandler(OnRecept);
                    portManager.ActionStatus += new EventHandler(OnStatus);
                    // The first two requests are queued with AddToSend and the third goes through
                    // Send; updateToolStripMenuItem_Click repeats this same pattern.
                    portManager.AddToSend(new CMD_GET_ASTRO_POS());
                    portManager.AddToSend(new CMD_GET_COORD());
                    portManager.Send(new CMD_GET_TIMESTR());

                    SetGMTDlg = new TimeDialog(portManager);
                    SetPosDlg = new PositionDialog(portManager);
                    SetCrdDlg = new CoordinateDialog(portManager);

                    SunDlg = new SunDialog(portManager);

                    BootDlg = new BootDialog(portManager);
                    VerificationDlg = new VerificationDialog(portManager);
                    
                    this.helpProvider1.SetShowHelp(this, true);
                    // This only affects later openings of the same dialog instance from the port
                    // settings menu item.
                    PortDlg.StartPosition = FormStartPosition.WindowsDefaultLocation;
                }
                else
                    this.Close();
            }
            catch (Exception exc)
            {
                 // Any failure during setup, including opening the port, shows the message and
                 // closes the form, so no half-initialized window stays open.
                 MessageBox.Show( exc.Message );
                this.Close();
            }
        }

        private void Form1_FormClosed(object sender, FormClosedEventArgs e)
        {
            // portManager is null when the port dialog was cancelled or setup threw before it was
            // created.
            if (portManager != null)
            {
                // Removing a newly created delegate works because delegate equality compares
                // target and method, not instance.
                portManager.ActionRecept -= new EventHandler(OnRecept);
                portManager.ActionStatus -= new EventHandler(OnStatus);
                portManager.Dispose();
            }
        }

        //--- Комманды ------------------------------------------------------------------------------

        private void OnRecept(object sender, EventArgs e)
        {
            // The cast throws InvalidCastException if the event is raised with any other EventArgs
            // type.
            object rs = ((ReceptEventArgs)e).Data;
            // Invoke runs the block on the UI thread and waits for it, because controls may only
            // be changed from the thread that created them.
            this.Invoke(new MethodInvoker(delegate()
            {
                // Each block type is tested separately, so an unrecognized block changes no label.
                // The system time is stamped at arrival, in UTC with two spaces between date and
                // time, so it can be compared with the device's string.
                if (rs is BLK_TYPE_TIME_STR)
                {
                    TextDevTime.Text = ((BLK_TYPE_TIME_STR)rs).Param;
                    TextSysTime.Text = DateTime.Now.ToUniversalTime().ToString("yyyy.MM.dd  HH:mm:ss");
                }
              if (rs is BLK_TYPE_REAL_POS_X)
                { bXreal.Text = ((BLK_TYPE_REAL_POS_X)rs).Param.ToString(); }
              if (rs is BLK_TYPE_REAL_POS_Y)
                { bYreal.Text = ((BLK_TYPE_REAL_POS_Y)rs).Param.ToString(); }

              if (rs is BLK_TYPE_ASTRO_POS_X)
              { TextPos_x.Text = ((BLK_TYPE_ASTRO_POS_X)rs).Param.ToString(); }
              if (rs is BLK_TYPE_ASTRO_POS_Y)
              { TextPos_y.Text = ((BLK_TYPE_ASTRO_POS_Y)rs).Param.ToString(); }

              // COORD_X fills TextDolgota and COORD_Y fills TextShirota.
              if (rs is BLK_TYPE_COORD_X)
              { TextDolgota.Text = ((BLK_TYPE_COORD_X)rs).Param; }
              if (rs is BLK_TYPE_COORD_Y)
              { TextShirota.Text = ((BLK_TYPE_COORD_Y)rs).Param; }
              // The MBARS value appears next to labelgPascal.
              if (rs is BLK_TYPE_COORD_MBARS)
              { TextCoord_h.Text = ((BLK_TYPE_COORD_MBARS)rs).Param.ToString(); }
            }));
        }
        private void OnStatus(object sender, EventArgs e)
        {
            string str = ((StatusEventArgs)e).Message;
            this.Invoke(new MethodInvoker(delegate()
            {
                toolStripStatusLabel1.Text = str;
            }));
        }

        //--- Программные вызовы ---------------------------------------------------------------

        private void exitToolStripMenuItem_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void COMPortToolStripMenuItem_Click(object sender, EventArgs e)
        { if (PortDlg.ShowDialog() == DialogResult.OK) portManager.SetPort(PortDlg.PortName, PortDlg.PortSpeed); }

        /// <summary>
        /// Besides the menu item, the coordinate group box and its labels call this handler through
        /// MouseCaptureChanged, so clicking them opens the dialog.
        /// </summary>
        private void setCoordToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (SetCrdDlg.ShowDialog() == DialogResult.OK)
            {
                this.TextShirota.Text = "N/A";
                this.TextDolgota.Text = "N/A";
                this.TextCoord_h.Text = "N/A";
                double lat = SetCrdDlg.Shirota;
                double lon = SetCrdDlg.Dolgota;
                // The cast drops any fraction and wraps values outside 0..65535. For example,
                // 1013.7 becomes 1013.
                ushort gPascal = (ushort)SetCrdDlg.gPascal;
                portManager.Send(new CMD_SET_COORD(lat, lon, gPascal));
            }
        }
        /// <summary>
        /// Besides the menu item, the time group box and its labels call this handler through
        /// MouseCaptureChanged. Both time labels are reset so the next BLK_TYPE_TIME_STR refreshes
        /// them together.
        /// </summary>
        private void setTimeToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (SetGMTDlg.ShowDialog() == DialogResult.OK)
            {
                TextDevTime.Text = "N/A";
                TextSysTime.Text = "N/A";

                portManager.Send(new CMD_SET_TIME_FROMSTR(SetGMTDlg.dateTime));
            }
        }

        /// <summary>
        /// Shared by all three recalibration handlers below.
        /// </summary>
        string WarningMsg = "Вы действительно собираетесь произвести поиск?   \n(Это может занять несколько минут)";
        private void reCalibrateXToolStripMenuItem_Click(object sender, EventArgs e)
        {
            // While a session is active the click is ignored, with no message.
            if (portManager.Session) return;
            DialogResult dr = MessageBox.Show(WarningMsg, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning);
            if (dr == DialogResult.OK)
                portManager.Send(new CMD_RECALIBRATE_X());
        }
        private void reCalibrateYToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (portManager.Session) return;
            DialogResult dr = MessageBox.Show(WarningMsg, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning);
            if (dr == DialogResult.OK)
                portManager.Send(new CMD_RECALIBRATE_Y());
        }
        private void reCalibrateXYToolStripMenuItem_Click(object sender, EventArgs e)
        {
            if (portManager.Session) return;
            DialogResult dr = MessageBox.Show(WarningMsg, "Warning", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning);
            if (dr == DialogResult.OK)
                portManager.Send(new CMD_RECALIBRATE_XY());
        }
        /// <summary>
        /// Every data label is reset to "N/A" first, so a value that does not come back stays
        /// visibly missing.
        /// </summary>
        private void updateToolStripMenuItem_Click(object sender, EventArgs e)
	    {
            TextDevTime.Text = "N/A";
            TextSysTime.Text = "N/A";

            TextPos_x.Text = "N/A";
            TextPos_y.Text = "N/A";

            TextShirota.Text = "N/A";
            TextDolgota.Text = "N/A";
            TextCoord_h.Text = "N/A";

            portManager.AddToSend(new CMD_GET_ASTRO_POS());
            portManager.AddToSend(new CMD_GET_COORD());
            portManager.Send(new CMD_GET_TIMESTR());
        }
        private void abToolStripMenuItem_Click(object sender, EventArgs e)
        {
            string a= "Программа управления прибором слежения за солнцем" +
                    "    \nВерсия " +
                version +
                "\n\n(с) ОАО Dramelio, 2009\n";
            MessageBox.Show(a,"О программе", MessageBoxButtons.OK, MessageBoxIcon.Information);
        }
        private void вызовСправкиToolStripMenuItem_Click(object sender, EventArgs e)
        {
            try
            {
                // HelpNamespace is the relative path "res/Help.chm", so it depends on the working
                // directory. Any exception is shown as a message instead of closing the form.
                System.Windows.Forms.Help.ShowHelp(this, this.helpProvider1.HelpNamespace);
            }
            catch (Exception exc)
            {
                 MessageBox.Show( exc.Message );
            }
        }
        
        private void Form1_KeyDown(object sender, KeyEventArgs e)
        {
            // Ctrl+F7 is the only way to open BootDlg; no menu item leads to it.
            if (e.KeyCode == System.Windows.Forms.Keys.F7 && e.Control == true)
            {
                BootDlg.ShowDialog();
            }
        }
    }
}
