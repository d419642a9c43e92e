/*
 * Runs the Login form as the main window, with visual styles enabled.
 */
using System;
using System.Windows.Forms;

namespace PointofSale
{
    static class Program
    {
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.Run(new Login());
        }
    }
}
