using System;
using System.IO;
using System.Threading;
using System.Windows.Forms;

namespace Tests
{
    // Test helpers: a fresh DEVICE_DIR for the device stand-ins, and a message pump.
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
    }
}
