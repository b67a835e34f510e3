using System.IO.Ports;
using System.Windows.Forms;

namespace SunFlower.IOControllers
{
    /// <summary>
    /// Port name and speed. The name can be typed, since a port may be missing from the list.
    /// </summary>
    public class PortDialog : OkCancelDialog
    {
        ComboBox portName = new ComboBox();
        ComboBox portSpeed = new ComboBox { DropDownStyle = ComboBoxStyle.DropDownList };

        public PortDialog() : base("Параметры порта")
        {
            portName.Items.AddRange(SerialPort.GetPortNames());
            if (portName.Items.Count > 0) portName.SelectedIndex = 0;
            portSpeed.Items.AddRange(new object[] { 1200, 2400, 4800, 9600, 19200, 38400, 57600, 115200 });
            portSpeed.SelectedItem = 9600;
            AddRow("Порт:", portName);
            AddRow("Скорость (бит/с):", portSpeed);
        }

        public string PortName
        {
            get { return portName.Text; }
        }

        public int PortSpeed
        {
            get { return (int)portSpeed.SelectedItem; }
        }
    }
}
