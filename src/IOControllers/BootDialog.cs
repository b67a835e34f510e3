using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using SunFlower.IOParameters;

namespace SunFlower.IOControllers
{
    /// <summary>
    /// Firmware write: reads an Intel HEX file, shows its dump and writes the image to the device's
    /// program memory, one CMD_WRITE_PROG_MEM per piece.
    /// </summary>
    public class BootDialog : Form
    {
        /// <summary>
        /// Bytes in one write command.
        /// </summary>
        const int PieceSize = 64;

        PortManager portManager;
        BinIntelHEX hex;
        int pieces;
        int written;
        bool writing;
        Button open = new Button { Text = "Открыть...", AutoSize = true };
        Button write = new Button { Text = "Записать", AutoSize = true, Enabled = false };
        Label info = new Label { Text = "Выберите файл прошивки (Intel HEX)", AutoSize = true, Margin = new Padding(8) };
        TextBox dump = new TextBox { Multiline = true, ReadOnly = true, ScrollBars = ScrollBars.Both, WordWrap = false, Dock = DockStyle.Fill, Font = new Font(FontFamily.GenericMonospace, 9) };

        public BootDialog(PortManager portManager)
        {
            this.portManager = portManager;
            Text = "Запись программы";
            ClientSize = new Size(640, 480);
            StartPosition = FormStartPosition.CenterScreen;
            var bar = new FlowLayoutPanel { Dock = DockStyle.Top, AutoSize = true };
            bar.Controls.AddRange(new Control[] { open, write, info });
            Controls.Add(dump);
            Controls.Add(bar);
            open.Click += new EventHandler(OpenClick);
            write.Click += new EventHandler(WriteClick);
            FormClosing += new FormClosingEventHandler(OnClosing);
            portManager.ActionStatus += new EventHandler(OnStatus);
        }

        private void OpenClick(object sender, EventArgs e)
        {
            var fileDialog = new OpenFileDialog { Filter = "Intel HEX (*.hex)|*.hex|Все файлы (*.*)|*.*" };
            if (fileDialog.ShowDialog() != DialogResult.OK) return;
            try
            {
                hex = new BinIntelHEX(fileDialog.FileName);
                dump.Text = hex.ToString();
                info.Text = Path.GetFileName(fileDialog.FileName) + ": " + hex.ExtentData + " байт";
                write.Enabled = !writing && hex.ExtentData > 0;
            }
            catch (Exception exc)
            {
                info.Text = Path.GetFileName(fileDialog.FileName) + ": " + exc.Message;
            }
        }

        private void WriteClick(object sender, EventArgs e)
        {
            if (portManager.Session) return;
            var commands = Pieces(hex).ToList();
            pieces = commands.Count;
            written = 0;
            writing = true;
            write.Enabled = false;
            info.Text = "Запись: 0 из " + pieces;
            // As in Form1, the rest are queued before the first is sent, so that its reply finds them.
            foreach (FLABase command in commands.Skip(1)) portManager.AddToSend(command);
            portManager.Send(commands[0]);
        }

        /// <summary>
        /// The image up to its extent, as write commands of PieceSize bytes.
        /// </summary>
        internal static IEnumerable<CMD_WRITE_PROG_MEM> Pieces(BinIntelHEX hex)
        {
            for (int address = 0; address < hex.ExtentData; address += PieceSize)
                yield return new CMD_WRITE_PROG_MEM((uint)address, hex.HEXdata.Skip(address).Take(Math.Min(PieceSize, hex.ExtentData - address)).ToArray());
        }

        private void OnClosing(object sender, FormClosingEventArgs e)
        {
            // A closed dialog loses its handle, and the replies still to come need it: it stays open
            // until the write ends or fails.
            e.Cancel = writing;
        }

        private void OnStatus(object sender, EventArgs e)
        {
            if (!writing) return;
            StatusEventArgs status = (StatusEventArgs)e;
            if (status.Status != PortStatus.Free && status.Status != PortStatus.Error) return;
            this.Invoke(new MethodInvoker(delegate()
            {
                if (status.Status == PortStatus.Error)
                {
                    // PortManager drops the queued pieces on any error.
                    writing = false;
                    info.Text = "Ошибка записи (" + written + " из " + pieces + "): " + status.Message;
                }
                else if (++written == pieces)
                {
                    writing = false;
                    info.Text = "Запись завершена: " + pieces + " из " + pieces;
                }
                else info.Text = "Запись: " + written + " из " + pieces;
                write.Enabled = !writing;
            }));
        }
    }
}
