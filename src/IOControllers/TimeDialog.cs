using System;
using System.Windows.Forms;

namespace SunFlower.IOControllers
{
    /// <summary>
    /// The time to set on the device, in UTC like the time group of the main window.
    /// </summary>
    public class TimeDialog : OkCancelDialog
    {
        DateTimePicker picker = new DateTimePicker { Format = DateTimePickerFormat.Custom, CustomFormat = "yyyy.MM.dd  HH:mm:ss" };

        public TimeDialog(PortManager portManager) : base("Установка времени")
        {
            AddRow("Время (UTC):", picker);
        }

        public DateTime dateTime
        {
            get { return picker.Value; }
        }

        /// <summary>
        /// Every showing starts at the current UTC time.
        /// </summary>
        public new DialogResult ShowDialog()
        {
            picker.Value = DateTime.UtcNow;
            return base.ShowDialog();
        }
    }
}
