// Stand-in for the device's picture viewer (\Flash Disk\Camera\Viewer.exe), which the camera
// forms start with the path of the picture just taken: it prints that path, adds it as a line
// to DEVICE_DIR/viewer.txt when DEVICE_DIR is set, and exits.
using System;
using System.IO;

static class Viewer
{
    static void Main(string[] args)
    {
        string path = string.Join(" ", args);
        Console.WriteLine("Viewer: " + path);
        string dir = Environment.GetEnvironmentVariable("DEVICE_DIR");
        if (!string.IsNullOrEmpty(dir))
            File.AppendAllText(Path.Combine(dir, "viewer.txt"), path + Environment.NewLine);
    }
}
