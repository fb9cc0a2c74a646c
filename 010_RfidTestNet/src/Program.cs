using System;
using System.Windows.Forms;

namespace RfidTestNet
{
        static class Program
        {
                /// <summary>
                /// 해당 응용 프로그램의 주 진입점입니다.
                /// </summary>
                [MTAThread]
                static void Main()
                {
                        // Blocks until this form closes, which ends the application.
                        Application.Run(new Form_Main());
                }
        }
}
