using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using System.Threading;
using System.Windows.Forms;

namespace Tests
{
    // Test helpers: a fresh DEVICE_DIR for the device stand-ins, a message pump, and the texts of
    // the message boxes an action shows.
    static class Device
    {
        // Points DEVICE_DIR at a new empty folder and returns it.
        public static string NewDir()
        {
            string dir = Path.Combine(Path.GetTempPath(), "device-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(dir);
            Environment.SetEnvironmentVariable("DEVICE_DIR", dir);
            return dir;
        }

        // Writes DEVICE_DIR/name with the given lines.
        public static void Write(string dir, string name, params string[] lines)
        {
            File.WriteAllLines(Path.Combine(dir, name), lines);
        }

        // Pumps this thread's messages until done() holds or the time is up; returns done().
        public static bool Pump(Func<bool> done, int milliseconds = 3000)
        {
            DateTime end = DateTime.Now.AddMilliseconds(milliseconds);
            while (!done() && DateTime.Now < end)
            {
                Application.DoEvents();
                Thread.Sleep(10);
            }
            return done();
        }

        // Does act, then pumps for a while, closing every message box shown meanwhile; returns
        // their texts.
        public static List<string> Boxes(Action act)
        {
            List<string> texts = new List<string>();
            System.Windows.Forms.Timer t = new System.Windows.Forms.Timer { Interval = 20 };
            t.Tick += (s, e) =>
            {
                List<Form> open = new List<Form>();
                foreach (Form b in Application.OpenForms) open.Add(b);
                foreach (Form b in open)
                    if (b.GetType().Name == "MessageBoxForm")
                    {
                        texts.Add((string)b.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(b));
                        b.Close();
                    }
            };
            t.Start();
            act();
            Pump(() => false, 300);
            t.Stop();
            return texts;
        }
    }
}
