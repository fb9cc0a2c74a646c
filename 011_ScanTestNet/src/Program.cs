/*
 * Runs the FSCANTEST form as the main window; the program ends when that form closes.
 */
using System;
using System.Windows.Forms;

namespace ScanTestNet
{
    static class Program
    {
        [MTAThread]
        static void Main()
        {
            Application.Run(new FSCANTEST());
        }
    }
}
