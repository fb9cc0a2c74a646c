using System;
using System.Windows.Forms;

namespace UHF_Gun_Net_Test
{
    static class Program
    {
        public const String APP_VERSION = "1.0.1 (20140430)";

        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [MTAThread]
        static void Main()
        {
            // Form_Main is the first screen, and the application ends when it closes.
            Application.Run(new Form_Main());
        }
    }
}
