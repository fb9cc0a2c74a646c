using System;
using System.Windows.Forms;

namespace CamNetTest
{
    static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [MTAThread]
        static void Main()
        {
            // Screens wider than 240 pixels get the VGA layout; narrower ones get the WQVGA form.
            int nWidth = Screen.PrimaryScreen.Bounds.Width;

            if (nWidth> 240)              // VGA
                Application.Run(new Form_Cam_VGA());
            else                          // WQVGA
                Application.Run(new Form_Cam());

        }
    }
}
