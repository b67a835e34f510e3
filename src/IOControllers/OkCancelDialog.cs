using System.Drawing;
using System.Windows.Forms;

namespace SunFlower.IOControllers
{
    /// <summary>
    /// Base of the small input dialogs: captioned fields one under another, then OK and Cancel.
    /// </summary>
    public class OkCancelDialog : Form
    {
        int top = 12;
        Button ok = new Button();
        Button cancel = new Button();

        public OkCancelDialog(string title)
        {
            Text = title;
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterScreen;
            ok.Text = "OK";
            ok.DialogResult = DialogResult.OK;
            cancel.Text = "Отмена";
            cancel.DialogResult = DialogResult.Cancel;
            AcceptButton = ok;
            CancelButton = cancel;
            Controls.Add(ok);
            Controls.Add(cancel);
            AddRow(null, null);
        }

        /// <summary>
        /// Adds a field under the previous one and moves the buttons below it; with no field it only
        /// places the buttons.
        /// </summary>
        protected void AddRow(string caption, Control input)
        {
            if (input != null)
            {
                Controls.Add(new Label { Text = caption, Location = new Point(12, top + 3), AutoSize = true });
                input.SetBounds(170, top, 180, input.Height);
                Controls.Add(input);
                top += input.Height + 10;
            }
            ok.SetBounds(170, top + 8, 85, 30);
            cancel.SetBounds(265, top + 8, 85, 30);
            ClientSize = new Size(362, top + 50);
        }
    }
}
