/*
 * Collects two coordinates and a pressure through OkCancelDialog's rows: shirota and dolgota with
 * four decimals within ±90 and ±180, pressure as a whole number from 300 to 1100 that starts at
 * 1013. The properties convert the spin boxes' decimal values to double when read.
 */
using System.Windows.Forms;

namespace SunFlower.IOControllers
{
    /// <summary>
    /// Station coordinates in degrees and air pressure in hPa.
    /// </summary>
    public class CoordinateDialog : OkCancelDialog
    {
        NumericUpDown shirota = Number(-90, 90, 4, 0);
        NumericUpDown dolgota = Number(-180, 180, 4, 0);
        NumericUpDown pressure = Number(300, 1100, 0, 1013);

        public CoordinateDialog(PortManager portManager) : base("Координаты станции")
        {
            AddRow("Широта (°):", shirota);
            AddRow("Долгота (°):", dolgota);
            AddRow("Давление (гПа):", pressure);
        }

        /// <summary>
        /// The initializer sets Minimum and Maximum before Value, so the start value is checked
        /// against the final range, not the control's default one.
        /// </summary>
        static NumericUpDown Number(int min, int max, int decimals, int value)
        {
            return new NumericUpDown { Minimum = min, Maximum = max, DecimalPlaces = decimals, Value = value };
        }

        public double Shirota
        {
            get { return (double)shirota.Value; }
        }

        public double Dolgota
        {
            get { return (double)dolgota.Value; }
        }

        public double gPascal
        {
            get { return (double)pressure.Value; }
        }
    }
}
