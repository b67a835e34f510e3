/*
 * Starts the Windows Forms application. It enables visual styles, sets the text rendering default
 * and runs Form1 on the STA main thread until the form closes.
 */
using System;
using System.Windows.Forms;

namespace SunFlower
{
    static class Program
    {
        /// <summary>
        /// Главная точка входа для приложения.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new Form1());
         }
    }
}
