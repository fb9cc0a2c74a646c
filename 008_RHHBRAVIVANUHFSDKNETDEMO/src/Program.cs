using System;
using System.Windows.Forms;

namespace R_HH_BRAVIVAN_UHF_SDK.NET_DEMO
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [MTAThread]
        static void Main()
        {
            Application.Run(new Main());
        }
    }
}
